' Drives a print-layout dialog for the Excel add-in: it collects six margin values, an A4 choice,
' six header/footer slot choices, a page-number format, a logo file and a logo scale, then saves
' them and applies them to the active sheet or to every sheet of the active workbook. Load sizes
' the form and fills the combo lists, and the first Shown event restores the saved layout, logo
' path and history, falling back to built-in defaults when the layout cannot be read. Every apply
' or save button goes through ChkForm, which reads the controls into a pinfSettingLayout,
' validates them, marks whether they differ from the stored layout and, on success, adds the six
' slot choices to the history list. The history lives in lstHis while the form is open and is
' written to its file only when the form closes. Buttons are disabled and a busy message shown
' around each action, and the flags mbolShown, mbolEvents and mbolReadHis mute handlers during
' first display, re-entry and history loading.
Option Explicit On
Imports System.IO
Imports System.Text
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmLayout
    ''' <summary>
    ''' Set True only by the first Shown event. The first-display loading runs while it is False,
    ''' and both GotFocus handlers ignore focus changes until it becomes True, so focus moves during
    ''' start-up leave the designed tab stops alone.
    ''' </summary>
    Dim mbolShown As Boolean = False
    ''' <summary>
    ''' Re-entry guard for cmdSetStringCurr and cmdSetStringAll: each exits at once while it is True
    ''' and clears it on the way out, so a second click processed while a pass is still running does
    ''' not start another one.
    ''' </summary>
    Dim mbolEvents As Boolean = False
    ''' <summary>
    ''' Set True while GetSaveSettingHistory refills lstHis from the file and False when it returns,
    ''' so lstHis_SelectedIndexChanged does not copy history fields into the slot combos while items
    ''' are added and the list is re-sorted.
    ''' </summary>
    Dim mbolReadHis As Boolean = False         ' 履歴読込中
    ''' <summary>
    ''' Fixed form size, assigned in Load ahead of the pGetSaveFormSetting restore call.
    ''' </summary>
    Private Const mFORM_W As Integer = 707
    Private Const mFORM_H As Integer = 401
    ''' <summary>
    ''' Holds pMSG_COMBO_BOX, pMSG_TEXT_BOX or empty, naming the control group that last took focus.
    ''' </summary>
    Dim mstrCurrControl As String = ""
    ''' <summary>
    ''' Persists the form's settings and then the history list. This is the only place
    ''' GetSaveSettingHistory is called with eSave, so additions and deletions made in the history
    ''' panel reach the file only on close; cmdClose ends up here as well.
    ''' </summary>
    Private Sub frmLayout_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : このフォームの 終了処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        pGetSaveFormSetting(eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
        ' Rewrites the history file from the current lstHis items; if the old file cannot be
        ' removed, nothing is written, and the returned code is not used here.
        GetSaveSettingHistory(eGetSave.eSave)
    End Sub

    ''' <summary>
    ''' Prepares the controls that do not depend on saved data. Reading the saved layout, logo path
    ''' and history waits for Shown, so the form can appear and show its busy message first.
    ''' </summary>
    Private Sub frmLayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : このフォームの 起動処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        '
        Me.Width = mFORM_W
        Me.Height = mFORM_H
        '
        pGetSaveFormSetting(eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        '
        lblMessage.Visible = False
        ' Both message labels start hidden; lblMessage is shown through pShowMessageLabel and
        ' lblMessageStatus by the all-sheet loops while work runs.
        lblMessageStatus.Visible = False
        ' Fills the slot, page-format and logo-scale lists now, so they already hold their items
        ' when SetSetting writes the saved choices during Shown.
        SetComboBox()                                   ' コンボボックスにセット
        Me.AllowDrop = True                             ' ドロップを受け入れる
        ' txtFileLogo_DragEnter and txtFileLogo_DragDrop decide what a drop onto the logo text box
        ' does.
        txtFileLogo.AllowDrop = True                    ' ドロップを受け入れる
        '
        objProgressBar.Visible = False  ' プログレスバーを消す
        '
        panHis.Left = 12
        panHis.Top = 9
        panHis.Visible = False
        '
        KeyPreview = True       ' キーイベントのオン
        '
    End Sub

    ''' <summary>
    ''' The loading block is guarded by mbolShown, so saved values are read once per form instance;
    ''' the closing lines that re-enable buttons and hide the message run on every Shown event.
    ''' </summary>
    Private Sub frmLayout_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : このフォームの 表示イベントの最後に行う処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        If mbolShown = False Then
            mbolShown = True
            Dim infPs As New pinfSettingLayout
            Dim strFileLogo As String = ""
            '
            Application.DoEvents()
            pEnabledCommandBoutton(Me, False, False, True)
            pShowMessageLabel(Me, lblMessage, True, "準備中です...", MessageFlagTemp.eProcess)
            '
            pRetVal = pGetSaveSettingLayout(eGetSave.eGet, infPs)
            If pRetVal = eRetCode.failed Then
                SetSetting(infPs, True)
            Else
                SetSetting(infPs, False)
            End If
            '
            pRetVal = pGetSaveSettingFileLogo(eGetSave.eGet, strFileLogo)
            If pRetVal = eRetCode.failed Then
                txtFileLogo.Text = ""
            Else
                txtFileLogo.Text = strFileLogo
            End If
            '
            GetSaveSettingHistory(eGetSave.eGet)
        End If
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        '
    End Sub

    ''' <summary>
    ''' Turns Enter into a Tab press: Enter moves to the next tab stop and Shift+Enter to the
    ''' previous one, wrapping at either end and entering nested containers. Only Shift alone counts
    ''' as backward, so Shift+Ctrl+Enter moves forward. Because SelectNextControl honours TabStop,
    ''' Enter also skips the margin boxes while the combo group has them switched off.
    ''' </summary>
    Private Sub frmLayout_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' エンターキーを押されているなら
        Dim bolForward As Boolean = Not (e.Modifiers = Keys.Shift)
        ' Tabキーとみなして動作する
        If e.KeyCode = Keys.Enter Then
            Me.SelectNextControl(Me.ActiveControl, bolForward, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Validates the form, stores the layout and logo path, then sets the six margins on the active
    ''' sheet only. Both save calls run whether or not ChkForm found a change, and the sheet is set
    ''' whatever they return.
    ''' </summary>
    Private Sub cmdMarginCurr_Click(sender As Object, e As EventArgs) Handles cmdMarginCurr.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 余白設定用ボタン押下処理
        ' 返り値    : な し
        ' 機能説明  : Sheetの余白設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim inf As New pinfSettingLayout
        '
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        '
        pRetVal = ChkForm(inf, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, inf)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, inf.strFileLogo)
        '
        pShowMessageLabel(Me, lblMessage, True, "印刷設定中です...", MessageFlagTemp.eProcess)
        '
        Dim objSh As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ExlSetMarginSheet(objSh, inf)
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        ' Returns focus to the first margin box; through TextBox_GotFocus this also puts the six
        ' margin boxes back into the tab order if the combo group had removed them.
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Same sequence as cmdMarginCurr_Click, but ExlSetMarginSheetAll applies the margins to every
    ''' sheet of the active workbook and names each sheet in lblMessageStatus as it goes.
    ''' </summary>
    Private Sub cmdMarginAll_Click(sender As Object, e As EventArgs) Handles cmdMarginAll.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 余白設定用ボタン押下処理
        ' 返り値    : な し
        ' 機能説明  : Sheetの余白設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim inf As New pinfSettingLayout
        '
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        '
        pRetVal = ChkForm(inf, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, inf)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, inf.strFileLogo)
        '
        pShowMessageLabel(Me, lblMessage, True, "印刷設定中です...", MessageFlagTemp.eProcess)
        '
        ExlSetMarginSheetAll(inf)
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Validates and stores the layout, then sets landscape orientation, fit to one page and, when
    ''' chkPaperA4 is ticked, A4 paper on the active sheet only. Margins and header/footer text are
    ''' left as they are.
    ''' </summary>
    Private Sub cmdPageCurr_Click(sender As Object, e As EventArgs) Handles cmdPageCurr.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 用紙設定クリク時の処理
        ' 返り値    : な し
        ' 機能説明  : Sheetの用紙設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim inf As New pinfSettingLayout
        '
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        '
        pRetVal = ChkForm(inf, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        inf.bolPaperA4 = chkPaperA4.Checked
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, inf)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, inf.strFileLogo)
        '
        pShowMessageLabel(Me, lblMessage, True, "印刷設定中です...", MessageFlagTemp.eProcess)
        '
        Dim objSh As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' When the box is clear the sheet keeps its current paper size.
        ExlSetPageSettingSheet(objSh, chkPaperA4.Checked)
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Applies the same page setup as cmdPageCurr_Click to every sheet of the active workbook
    ''' through ExlSetPageSettingSheetAll; errors inside that loop produce no message to the user.
    ''' </summary>
    Private Sub cmdPageAll_Click(sender As Object, e As EventArgs) Handles cmdPageAll.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 用紙設定クリク時の処理
        ' 返り値    : な し
        ' 機能説明  : Sheetの用紙設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim inf As New pinfSettingLayout
        '
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, False, False, True)
        '
        pRetVal = ChkForm(inf, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        inf.bolPaperA4 = chkPaperA4.Checked
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, inf)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, inf.strFileLogo)
        '
        pShowMessageLabel(Me, lblMessage, True, "印刷設定中です...", MessageFlagTemp.eProcess)
        '
        ExlSetPageSettingSheetAll(chkPaperA4.Checked)
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Writes the six header/footer slot choices to the active sheet. The whole click sits inside
    ''' the mbolEvents guard, and focus is left where it was at the end.
    ''' </summary>
    Private Sub cmdSetStringCurr_Click(sender As Object, e As EventArgs) Handles cmdSetStringCurr.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ヘッダ/フッダの文字挿入処理を行うボタンの押下処理を行う
        ' 返り値    : な し
        ' 機能説明  : Sheetの余白設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        If mbolEvents = True Then Exit Sub
        '
        mbolEvents = True
        '
        Dim infInp As New pinfSettingLayout
        '
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, False, False, True)
        '
        pRetVal = ChkForm(infInp, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        '
        If infInp.bolChange = False Then
        Else
            ' The layout is stored only when ChkForm found a difference from the saved settings.
            ' The logo path is not part of that comparison, so it is stored on every click.
            pShowMessageLabel(Me, lblMessage, True, "保存中です...", MessageFlagTemp.eProcess)
            pRetVal = pGetSaveSettingLayout(eGetSave.eSave, infInp)
        End If
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, infInp.strFileLogo)
        '
        Dim objSh As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        pShowMessageLabel(Me, lblMessage, True, "設定中です...", MessageFlagTemp.eProcess)
        ' An empty third argument is passed and pRetVal is not examined, so nothing in this
        ' handler reports a failure of the single-sheet write.
        pRetVal = pExlSheetHeaderFooterString(objSh, infInp, "")
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        '
        mbolEvents = False
        '
    End Sub

    ''' <summary>
    ''' All-sheet variant of cmdSetStringCurr_Click; ExlSheetAllHeaderFooterString drives the
    ''' progress bar, stops at the first sheet that fails and reports that sheet by name.
    ''' </summary>
    Private Sub cmdSetStringAll_Click(sender As Object, e As EventArgs) Handles cmdSetStringAll.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ヘッダ/フッダの文字挿入処理を行うボタンの押下処理を行う
        ' 返り値    : な し
        ' 機能説明  : Sheetの余白設定を行う
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        If mbolEvents = True Then Exit Sub
        '
        mbolEvents = True
        '
        Dim infInp As New pinfSettingLayout
        '
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        pEnabledCommandBoutton(Me, False, False, True)
        '
        pRetVal = ChkForm(infInp, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        '
        If infInp.bolChange = False Then
        Else
            pShowMessageLabel(Me, lblMessage, True, "保存中です...", MessageFlagTemp.eProcess)
            pRetVal = pGetSaveSettingLayout(eGetSave.eSave, infInp)
        End If
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, infInp.strFileLogo)
        '
        Dim objSh As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        pShowMessageLabel(Me, lblMessage, True, "設定中です...", MessageFlagTemp.eProcess)
        pRetVal = ExlSheetAllHeaderFooterString(infInp)
        '
Exit_lbl:
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        '
        mbolEvents = False
        '
    End Sub

    ''' <summary>
    ''' Closing runs frmLayout_FormClosing, which stores the form settings and the history file; the
    ''' layout itself is not stored by this button.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 閉じるボタンの押下処理を行う
        ' 返り値    : な し
        ' 機能説明  : このフォームを閉じる
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates and stores the layout and logo path without touching any sheet; on success ChkForm
    ''' has also added the current slot choices to the history list.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 余白設定の保存ボタンの押下処理を行う
        ' 返り値    : な し
        ' 機能説明  : 設定を保存する
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim infInp As New pinfSettingLayout
        '
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        '
        pRetVal = ChkForm(infInp, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, infInp)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, infInp.strFileLogo)
        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Same as cmdSave_Click except that the logo path is stored straight from the trimmed text box
    ''' rather than from the value ChkForm produced through pIn2String.
    ''' </summary>
    Private Sub cmdSaveString_Click(sender As Object, e As EventArgs) Handles cmdSaveString.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 文字設定の保存ボタンの押下処理を行う
        ' 返り値    : な し
        ' 機能説明  : 設定を保存する
        '------------------------------------------------------------------------------------------------------------------------
        '(i) sender      : なし
        '(i) e           : なし
        '(o) UserFiledID : なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim infInp As New pinfSettingLayout
        '
        pEnabledCommandBoutton(Me, False, False, True)
        pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)
        '
        pRetVal = ChkForm(infInp, True, True)
        If pRetVal = eRetCode.failed Then
            GoTo Exit_lbl
        End If
        pRetVal = pGetSaveSettingLayout(eGetSave.eSave, infInp)
        pRetVal = pGetSaveSettingFileLogo(eGetSave.eSave, txtFileLogo.Text.Trim)

        '
Exit_lbl:
        '
        pEnabledCommandBoutton(Me, True, False, True)
        pShowMessageLabel(Me, lblMessage, False, "チェック中です...", MessageFlagTemp.eProcess)
        txtHeader.Focus()
    End Sub

    ''' <summary>
    ''' Opens a file browser at the logo file's location when pChk_File accepts the trimmed path in
    ''' txtFileLogo, and at the root of drive C otherwise.
    ''' </summary>
    Private Sub lblFileTemplate_Click(sender As Object, e As EventArgs) Handles lblFileTemplate.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ファイル選択ボタンが押された時の処理を行う
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim strFile As String = txtFileLogo.Text.Trim
        '
        pRetVal = pChk_File(strFile)
        If pRetVal = eRetCode.failed Then
            pOpenExplorer("C:\")
        Else
            ' pGetFilePathName2PathNameNet derives the location handed to pOpenExplorer from the
            ' full file path.
            pOpenExplorer(pGetFilePathName2PathNameNet(strFile))
        End If
    End Sub

    Private Sub cmdHisClose_Click(sender As Object, e As EventArgs) Handles cmdHisClose.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 履歴を閉じる
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        panHis.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the whole history list after a Yes answer. The file changes only when the form
    ''' closes, so closing afterwards writes an empty history file.
    ''' </summary>
    Private Sub cmdHisDeleteAll_Click(sender As Object, e As EventArgs) Handles cmdHisDeleteAll.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 履歴の全削除ボタンが押されたときの処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim strMsg As String = "履歴を全て削除します."
        Dim rst As MsgBoxResult
        '
        rst = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rst = MsgBoxResult.No Then
            GoTo EXIT_lbl
        End If
        lstHis.Items.Clear()
' Reached for both answers, so focus returns to the list either way.
EXIT_lbl:
        lstHis.Focus()
    End Sub

    ''' <summary>
    ''' Removes the selected history line after confirmation; with an empty list or no selection
    ''' nothing is asked or removed.
    ''' </summary>
    Private Sub cmdHisDeleteOne_Click(sender As Object, e As EventArgs) Handles cmdHisDeleteOne.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 履歴の選択削除ボタンが押されたときの処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        If lstHis.Items.Count = 0 Then GoTo Exit_lbl
        If lstHis.SelectedIndex = -1 Then GoTo Exit_lbl
        '
        Dim strMsg As String = "履歴を削除します."
        Dim rst As MsgBoxResult
        '
        rst = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rst = MsgBoxResult.No Then
            GoTo Exit_lbl
        End If
        ' Any error from RemoveAt is swallowed so the handler still refocuses the list.
        Try
            lstHis.Items.RemoveAt(lstHis.SelectedIndex)
        Catch ex As Exception
            '
        End Try
Exit_lbl:
        lstHis.Focus()
        '
    End Sub

    ''' <summary>
    ''' Copies the selected history line into the six slot combos. Fields are tab-separated in
    ''' ChkForm's order TopL, TopC, TopR, LowL, LowC, LowR.
    ''' </summary>
    Private Sub cmdHisSet_Click(sender As Object, e As EventArgs) Handles cmdHisSet.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 履歴を選択中の履歴をセットする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        If lstHis.Items.Count = 0 Then GoTo Exit_lbl
        If lstHis.SelectedIndex = -1 Then GoTo Exit_lbl        '
        Dim aryStr() As String
        ' lstHis.Text is the selected item's text. A line A<tab>B yields two fields: TopL becomes
        ' A, TopC becomes B, the index error at the third assignment is caught, and the other four
        ' combos keep their text. Fields beyond the sixth are ignored.
        aryStr = lstHis.Text.Split(CChar(vbTab))
        Try
            cmbTopL.Text = aryStr(0)
            cmbTopC.Text = aryStr(1)
            cmbTopR.Text = aryStr(2)
            cmbLowL.Text = aryStr(3)
            cmbLowC.Text = aryStr(4)
            cmbLowR.Text = aryStr(5)
        Catch ex As Exception
            '
        End Try
Exit_lbl:
        '
    End Sub

    ''' <summary>
    ''' Toggles the history panel; focus goes to the list even when the panel has just been hidden.
    ''' </summary>
    Private Sub cmdHisOpen_Click(sender As Object, e As EventArgs) Handles cmdHisOpen.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 履歴ボタンが押されたときの処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        panHis.Visible = Not panHis.Visible
        lstHis.Focus()
        '
    End Sub

    ''' <summary>
    ''' Selecting a line applies it at once, with the same six-field split and partial fill as
    ''' cmdHisSet_Click. Selection changes made while GetSaveSettingHistory reloads the list are
    ''' skipped through mbolReadHis.
    ''' </summary>
    Private Sub lstHis_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstHis.SelectedIndexChanged
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : リストボックスの項目が変更となったときの処理
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        If mbolReadHis = True Then Exit Sub
        ' An empty list or no selection leaves the combos unchanged.
        If lstHis.Items.Count = 0 Then
            Exit Sub
        End If
        '
        If lstHis.SelectedIndex = -1 Then
            Exit Sub
        End If
        Dim aryStr() As String
        aryStr = lstHis.Text.Split(CChar(vbTab))
        Try
            cmbTopL.Text = aryStr(0)
            cmbTopC.Text = aryStr(1)
            cmbTopR.Text = aryStr(2)
            cmbLowL.Text = aryStr(3)
            cmbLowC.Text = aryStr(4)
            cmbLowR.Text = aryStr(5)
        Catch ex As Exception
            '
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the header caption resets all three header slots to pMSG_NON, an entry
    ''' ChkForm's duplicate counts never match, then focuses the left header slot.
    ''' </summary>
    Private Sub lblTop_DoubleClick(sender As Object, e As EventArgs) Handles lblTop.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbTopL.Text = pMSG_NON
        cmbTopC.Text = pMSG_NON
        cmbTopR.Text = pMSG_NON
        '
        cmbTopL.Focus()
        '
    End Sub

    ''' <summary>
    ''' Footer counterpart of lblTop_DoubleClick: the three footer slots go back to pMSG_NON.
    ''' </summary>
    Private Sub lbLow_DoubleClick(sender As Object, e As EventArgs) Handles lbLow.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbLowL.Text = pMSG_NON
        cmbLowC.Text = pMSG_NON
        cmbLowR.Text = pMSG_NON
        '
        cmbLowL.Focus()
        '
    End Sub

    ''' <summary>
    ''' Each single-slot caption resets only its own combo to pMSG_NON and focuses it; the six
    ''' handlers differ only in which combo they touch.
    ''' </summary>
    Private Sub lblTopL_DoubleClick(sender As Object, e As EventArgs) Handles lblTopL.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbTopL.Text = pMSG_NON
        cmbTopL.Focus()
        '
    End Sub

    Private Sub lblTopC_DoubleClick(sender As Object, e As EventArgs) Handles lblTopC.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbTopC.Text = pMSG_NON
        cmbTopC.Focus()
        '
    End Sub

    Private Sub lblTopR_DoubleClick(sender As Object, e As EventArgs) Handles lblTopR.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbTopR.Text = pMSG_NON
        cmbTopR.Focus()
        '
    End Sub

    Private Sub lblLowL_DoubleClick(sender As Object, e As EventArgs) Handles lblLowL.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbLowL.Text = pMSG_NON
        cmbLowL.Focus()
        '
    End Sub

    Private Sub lblLowC_DoubleClick(sender As Object, e As EventArgs) Handles lblLowC.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbLowC.Text = pMSG_NON
        cmbLowC.Focus()
        '
    End Sub

    Private Sub lblLowR_DoubleClick(sender As Object, e As EventArgs) Handles lblLowR.DoubleClick
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : ダブルクリックで、文字をクリアーする
        ' 返り値    : なし
        ' 機能説明  : 
        '------------------------------------------------------------------------------------------------------------------------
        '(o) counter      :なし
        '------------------------------------------------------------------------------------------------------------------------
        cmbLowR.Text = pMSG_NON
        cmbLowR.Focus()
        '
    End Sub

    ''' <summary>
    ''' Accepts one dropped jpg file as the logo path. The checks run in order: more than one item,
    ''' a folder, then the extension; the first that fails sets the message, and only a file passing
    ''' all three replaces txtFileLogo.Text. Nothing is stored until a save or apply button is used.
    ''' </summary>
    Private Sub txtFileLogo_DragDrop(sender As Object, e As DragEventArgs) Handles txtFileLogo.DragDrop
        Dim strMsg As String = ""

        Dim Attributes As FileAttributes = System.IO.File.GetAttributes("C:\")
        ' FileDrop data holds the full path of each dropped item; the untyped result is converted
        ' to a String array implicitly.
        Dim infDropFile() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim strExtName As String = ""

        Application.DoEvents()

        ' ドロップされたものがロゴファイルならば
        If infDropFile.Length > 1 Then
            strMsg = "複数は設定できません."
        Else
            ' With a single item, its attributes decide between folder and file.
            Attributes = System.IO.File.GetAttributes(infDropFile(0))
            If (Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                strMsg = "フォルダは追加できませんでした."
            Else

                ' The extension from pGetFileName2ExtendNameNet is lowercased and must equal jpg,
                ' so LOGO.JPG is accepted while logo.jpeg and logo.png are rejected.
                strExtName = pGetFileName2ExtendNameNet(infDropFile(0)).ToLower

                If strExtName <> "jpg" Then
                    strMsg = "拡張子 jpg 以外は追加できません."
                Else
                    txtFileLogo.Text = infDropFile(0)
                End If
            End If
        End If
        '
        If strMsg.Length > 0 Then
            ' One exclamation box reports whichever check failed.
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        '
        Application.DoEvents()
        txtFileLogo.Focus()
    End Sub

    Private Sub txtFileLogo_DragEnter(sender As Object, e As DragEventArgs) Handles txtFileLogo.DragEnter
        ' Only files and folders are accepted: the drop reads the FileDrop data.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    ''' <summary>
    ''' Marks Enter and Escape characters as handled in the six margin boxes; the focus move for
    ''' Enter is done in frmLayout_KeyDown, and this keeps the character itself from being processed
    ''' by the box.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, _
                             ByVal e As KeyPressEventArgs) _
               Handles txtTop.KeyPress, _
                       txtHeader.KeyPress, _
                       txtUnder.KeyPress, _
                       txtFooter.KeyPress, _
                       txtLeft.KeyPress, _
                       txtRight.KeyPress

        If e.KeyChar = ChrW(Keys.Return) OrElse _
           e.KeyChar = ChrW(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' When focus enters the slot or page-format combos from outside that group, the six margin
    ''' boxes leave the tab order, so Tab and Enter step among the combos without passing through
    ''' the margins. mstrCurrControl records the group so moves inside it skip the reassignments.
    ''' cmbLogoPar is not in this handler's list.
    ''' </summary>
    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPageFormat.GotFocus, _
                                                                                               cmbLowR.GotFocus, _
                                                                                               cmbLowL.GotFocus, _
                                                                                               cmbTopR.GotFocus, _
                                                                                               cmbTopL.GotFocus, _
                                                                                               cmbTopC.GotFocus, _
                                                                                               cmbLowC.GotFocus

        'ComboBox がフォーカスを取得した時に実行される
        If mbolShown = False Then Exit Sub
        '
        ' 同じコントロールならば
        If mstrCurrControl = pMSG_COMBO_BOX Then
            ' 何もしない
        Else
            ' 違うコントロールなら、タブストップのオンオフ
            mstrCurrControl = pMSG_COMBO_BOX
            txtHeader.TabStop = False
            txtTop.TabStop = False
            txtUnder.TabStop = False
            txtFooter.TabStop = False
            txtLeft.TabStop = False
            txtRight.TabStop = False
        End If

    End Sub

    ''' <summary>
    ''' Mirror of ComboBox_GotFocus: entering any margin box puts all six back into the tab order
    ''' and records pMSG_TEXT_BOX. The button handlers' final txtHeader.Focus comes through here
    ''' too.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeader.GotFocus, _
                                                                                               txtTop.GotFocus, _
                                                                                               txtUnder.GotFocus, _
                                                                                               txtFooter.GotFocus, _
                                                                                               txtLeft.GotFocus, _
                                                                                               txtRight.GotFocus

        'TextBox がフォーカスを取得した時に実行される
        If mbolShown = False Then Exit Sub
        '
        ' 同じコントロールならば
        If mstrCurrControl = pMSG_TEXT_BOX Then
            ' 何もしない
        Else
            ' 違うコントロールなら、タブストップのオンオフ
            mstrCurrControl = pMSG_TEXT_BOX
            txtHeader.TabStop = True
            txtTop.TabStop = True
            txtUnder.TabStop = True
            txtFooter.TabStop = True
            txtLeft.TabStop = True
            txtRight.TabStop = True
        End If
        '
    End Sub

    ''' <summary>
    ''' Copies a layout into the controls, or writes fixed defaults when bolDefault is True. The
    ''' defaults pass every ChkForm margin rule: header 0.8 is below top 2.0, footer 0.5 is below
    ''' bottom 1.5, and all six lie above 0 and at most 3.
    ''' </summary>
    Private Sub SetSetting(ByVal infPs As pinfSettingLayout, ByVal bolDefault As Boolean)
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 設定ファイルから読み込んだ値を元にコントロールに設定する
        ' 返り値    :
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) infPs        : 設定レイアウト
        '(i) bolDefault   : True = 既定値を設定する
        '------------------------------------------------------------------------------------------------------------------------
        '
        If bolDefault = True Then
            txtHeader.Text = "0.8"
            txtTop.Text = "2.0"
            txtUnder.Text = "1.5"
            txtFooter.Text = "0.5"
            txtRight.Text = "0.5"
            txtLeft.Text = "0.5"
            chkPaperA4.Checked = True
            cmbTopL.Text = pMSG_NON
            cmbTopC.Text = pMSG_NON
            cmbTopR.Text = pMSG_NON
            cmbLowL.Text = pMSG_NON
            cmbLowC.Text = pMSG_NON
            cmbLowR.Text = pMSG_NON
            cmbPageFormat.Text = pMSG_PAGE_FORMAT_TOTAL
            cmbLogoPar.Text = "100"
        Else
            ' Margins are shown through ToString, so a stored 2 appears as 2 rather than the
            ' default text 2.0; both texts are read back through pIn2Number.
            txtHeader.Text = infPs.sgnHeader.ToString
            txtTop.Text = infPs.sgnTop.ToString
            txtUnder.Text = infPs.sgnUnder.ToString
            txtFooter.Text = infPs.sgnFooter.ToString
            txtRight.Text = infPs.sgnRight.ToString
            txtLeft.Text = infPs.sgnLeft.ToString
            chkPaperA4.Checked = infPs.bolPaperA4
            '
            If infPs.strTopL.Length = 0 Then infPs.strTopL = pMSG_NON
            If infPs.strTopC.Length = 0 Then infPs.strTopC = pMSG_NON
            If infPs.strTopR.Length = 0 Then infPs.strTopR = pMSG_NON
            '
            If infPs.strLowL.Length = 0 Then infPs.strLowL = pMSG_NON
            If infPs.strLowC.Length = 0 Then infPs.strLowC = pMSG_NON
            If infPs.strLowR.Length = 0 Then infPs.strLowR = pMSG_NON
            '
            If infPs.strPageFormat.Length = 0 Then infPs.strPageFormat = pMSG_PAGE_FORMAT_TOTAL
            '
            cmbTopL.Text = infPs.strTopL
            cmbTopC.Text = infPs.strTopC
            cmbTopR.Text = infPs.strTopR
            cmbLowL.Text = infPs.strLowL
            cmbLowC.Text = infPs.strLowC
            cmbLowR.Text = infPs.strLowR
            '
            cmbPageFormat.Text = infPs.strPageFormat
            '
            cmbLogoPar.Text = infPs.intLogoPar.ToString("000")
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Reads every control into rInp, validates it and compares it with the stored layout. Margin
    ''' rules run when bolChkSpace is True, then slot rules when bolHeaderFooter is True; a slot
    ''' error is assigned after a margin error and so replaces it in the one message shown. Every
    ''' caller in this form passes True for both.
    ''' </summary>
    Private Function ChkForm(ByRef rInp As pinfSettingLayout, _
                             ByVal bolChkSpace As Boolean, _
                             ByVal bolHeaderFooter As Boolean) As eRetCode
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 入力されたテキストの可否チェックを行う
        ' 返り値    : 成功 = ok / 失敗 = failed
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        '(o) rInp             : 取得した入力された値が設定される
        '(i) bolChkSpace      : True = スペースチェックあり / False = なし
        '(i) bolHeaderFooter  : True = ヘッダ/フッタのチェックあり / False = なし
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.ok
        Dim strErr As String = ""
        Dim infPs As New pinfSettingLayout
        ' Upper bound for each margin: a value of 3 is accepted, 3.1 is rejected.
        Dim intMax As Integer = 3
        Dim strLine As String = ""
        Dim intCntLogo As Integer = 0
        Dim intCntTop As Integer = 0
        Dim intCntTopFileName As Integer = 0
        Dim intCntLow As Integer = 0
        Dim intCntLowFileName As Integer = 0
        '
        panHis.Visible = False
        '
        ' 設定の取得
        pRetVal = pGetSaveSettingLayout(eGetSave.eGet, infPs)
        '
        rInp.sgnHeader = pIn2Number(txtHeader.Text)
        rInp.sgnTop = pIn2Number(txtTop.Text)
        rInp.sgnUnder = pIn2Number(txtUnder.Text)
        rInp.sgnFooter = pIn2Number(txtFooter.Text)
        rInp.sgnRight = pIn2Number(txtRight.Text)
        rInp.sgnLeft = pIn2Number(txtLeft.Text)
        rInp.bolPaperA4 = chkPaperA4.Checked
        ' bolChange starts False and is set only by the comparison block, which runs only when
        ' validation produced no message.
        rInp.bolChange = False
        rInp.strTopL = pIn2String(cmbTopL.Text, False, "", False)
        rInp.strTopC = pIn2String(cmbTopC.Text, False, "", False)
        rInp.strTopR = pIn2String(cmbTopR.Text, False, "", False)
        rInp.strLowL = pIn2String(cmbLowL.Text, False, "", False)
        rInp.strLowC = pIn2String(cmbLowC.Text, False, "", False)
        rInp.strLowR = pIn2String(cmbLowR.Text, False, "", False)
        rInp.strPageFormat = pIn2String(cmbPageFormat.Text, False, "", False)
        ' The logo path is read here but is not among the compared fields, so editing only the
        ' logo path leaves bolChange False.
        rInp.strFileLogo = pIn2String(txtFileLogo.Text.Trim, False, "", False)
        rInp.intLogoPar = pIn2Number(cmbLogoPar.Text.Trim)
        '
        Try
            ' Margin rules run in a fixed order and the first failure wins: each value above 0,
            ' then each at most intMax, then header below top and footer below bottom. Example:
            ' header 0.8 with top 0.7 passes the first two groups and fails header-below-top;
            ' header 3.5 fails the range rule before its relation to top is looked at.
            If bolChkSpace = True Then
                ' 空白チェックモードなら
                If rInp.sgnHeader <= 0 Then
                    strErr = "ヘッダ位置が、0 になっています."
                ElseIf rInp.sgnTop <= 0 Then
                    strErr = "上余白が、0 になっています."
                ElseIf rInp.sgnUnder <= 0 Then
                    strErr = "下余白が、0 になっています."
                ElseIf rInp.sgnFooter <= 0 Then
                    strErr = "フッタ位置が、0 になっています."
                ElseIf rInp.sgnRight <= 0 Then
                    strErr = "右余白が、0 になっています."
                ElseIf rInp.sgnLeft <= 0 Then
                    strErr = "左余白が、0 になっています."
                ElseIf rInp.sgnHeader > intMax Then
                    strErr = "ヘッダ位置が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnTop > intMax Then
                    strErr = "上余白が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnUnder > intMax Then
                    strErr = "下余白が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnFooter > intMax Then
                    strErr = "フッタ位置が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnRight > intMax Then
                    strErr = "右余白が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnLeft > intMax Then
                    strErr = "左余白が、" & intMax.ToString & "以下にしてください."
                ElseIf rInp.sgnHeader >= rInp.sgnTop Then
                    strErr = "ヘッダ位置は、上余白より小さくしてください."
                ElseIf rInp.sgnFooter >= rInp.sgnUnder Then
                    strErr = "フッタ位置は、下余白より小さくしてください."
                End If
            End If
            '
            If bolHeaderFooter = True Then
                ' ヘッダーフッダーチェックしている場合
                ' ロゴ位置情報の取得
                If rInp.strTopL = pMSG_PAGENO Then
                    intCntTop += 1
                ElseIf rInp.strTopL = pMSG_FILE_NAME Then
                    intCntTopFileName += 1
                ElseIf rInp.strTopL = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                ' Page number and file name are counted separately for the header row (the three
                ' Top slots) and the footer row (the three Low slots), while the logo is counted
                ' across all six. So one page number in the header plus one in the footer is
                ' accepted, but a logo in both rows is not.
                If rInp.strTopC = pMSG_PAGENO Then
                    intCntTop += 1
                ElseIf rInp.strTopC = pMSG_FILE_NAME Then
                    intCntTopFileName += 1
                ElseIf rInp.strTopC = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                If rInp.strTopR = pMSG_PAGENO Then
                    intCntTop += 1
                ElseIf rInp.strTopR = pMSG_FILE_NAME Then
                    intCntTopFileName += 1
                ElseIf rInp.strTopR = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                '
                If rInp.strLowL = pMSG_PAGENO Then
                    intCntLow += 1
                ElseIf rInp.strLowL = pMSG_FILE_NAME Then
                    intCntLowFileName += 1
                ElseIf rInp.strLowL = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                If rInp.strLowC = pMSG_PAGENO Then
                    intCntLow += 1
                ElseIf rInp.strLowC = pMSG_FILE_NAME Then
                    intCntLowFileName += 1
                ElseIf rInp.strLowC = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                If rInp.strLowR = pMSG_PAGENO Then
                    intCntLow += 1
                ElseIf rInp.strLowR = pMSG_FILE_NAME Then
                    intCntLowFileName += 1
                ElseIf rInp.strLowR = pMSG_COMPANY_LOGO Then
                    intCntLogo += 1
                End If
                '
                If intCntTop > 1 Then
                    ' Duplicate counts are tested in the order header page number, header file
                    ' name, footer page number, footer file name, logo. Line breaks are removed
                    ' from the item texts before they go into the one-line message.
                    strErr = "ヘッダーに[ " + pMSG_PAGENO.Replace(vbCrLf, "") + " ]が複数設定されています."
                ElseIf intCntTopFileName > 1 Then
                    strErr = "ヘッダーに[ " + pMSG_FILE_NAME.Replace(vbCrLf, "") + " ]が複数設定されています."
                ElseIf intCntLow > 1 Then
                    strErr = "フッターに[ " + pMSG_PAGENO.Replace(vbCrLf, "") + " ]が複数設定されています."
                ElseIf intCntLowFileName > 1 Then
                    strErr = "フッターに[ " + pMSG_FILE_NAME.Replace(vbCrLf, "") + " ]が複数設定されています."
                ElseIf intCntLogo > 1 Then
                    strErr = "会社ロゴが複数設定されています."
                ElseIf rInp.strFileLogo.Length > 0 Then
                    ' The logo file is tested for existence only when no duplicate was found and a
                    ' path was entered; an empty path passes even when a slot is set to the
                    ' company logo.
                    pRetVal = pChk_File(rInp.strFileLogo)
                    If pRetVal = eRetCode.ok Then
                        ' 問題なし
                    Else
                        ' 会社ロゴファイルが設定されているが、ファイルが存在しない場合
                        strErr = "会社ロゴファイルが存在しません."
                        strErr += vbCrLf & " " & pGetFilePathName2FileNameNet(rInp.strFileLogo)
                    End If
                End If
            End If
            '
            If strErr.Length > 0 Then
                ' A validation message skips the change comparison and goes straight to the shared
                ' exit, which shows it and returns failed.
                GoTo Exit_lbl
            End If

            ' The first differing field sets bolChange and the chain stops. Slot texts are
            ' compared only when bolHeaderFooter is True; margins, paper, page format and logo
            ' scale are always compared. A top of 2 against a stored 2 leaves bolChange False.
            If rInp.sgnHeader <> infPs.sgnHeader Then
                rInp.bolChange = True
            ElseIf rInp.sgnTop <> infPs.sgnTop Then
                rInp.bolChange = True
            ElseIf rInp.sgnUnder <> infPs.sgnUnder Then
                rInp.bolChange = True
            ElseIf rInp.sgnFooter <> infPs.sgnFooter Then
                rInp.bolChange = True
            ElseIf rInp.sgnRight <> infPs.sgnRight Then
                rInp.bolChange = True
            ElseIf rInp.sgnLeft <> infPs.sgnLeft Then
                rInp.bolChange = True
            ElseIf rInp.bolPaperA4 <> infPs.bolPaperA4 Then
                rInp.bolChange = True
            ElseIf rInp.strTopL <> infPs.strTopL And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strTopC <> infPs.strTopC And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strTopR <> infPs.strTopR And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strLowL <> infPs.strLowL And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strLowC <> infPs.strLowC And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strLowR <> infPs.strLowR And bolHeaderFooter = True Then
                rInp.bolChange = True
            ElseIf rInp.strPageFormat <> infPs.strPageFormat Then
                rInp.bolChange = True
            ElseIf rInp.intLogoPar <> infPs.intLogoPar Then
                rInp.bolChange = True
            End If
            '
        Catch ex As Exception
            ' An exception shows its own message and sets failed; strErr is then non-empty, so the
            ' exit block adds no history entry and, seeing failed, skips a second message.
            strErr = "ChkForm.でエラーがありました."
            strErr += vbCrLf & " " & ex.Message
            strErr += vbCrLf & "のエラー"
            MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rRet = eRetCode.failed
        End Try
        '
Exit_lbl:
        ' Only a fully valid form is recorded: the six slot texts joined by tabs in TopL, TopC,
        ' TopR, LowL, LowC, LowR order, the format that cmdHisSet_Click and
        ' lstHis_SelectedIndexChanged split back apart. The entry is added whether or not anything
        ' changed.
        If strErr.Length = 0 Then
            strLine = rInp.strTopL
            strLine &= vbTab & rInp.strTopC
            strLine &= vbTab & rInp.strTopR
            strLine &= vbTab & rInp.strLowL
            strLine &= vbTab & rInp.strLowC
            strLine &= vbTab & rInp.strLowR
            pAddListBoxItem(strLine, lstHis, True, False, True, False, False, False, True)
        Else
            ' The exception path has already shown its message; jumping past keeps it from
            ' appearing twice.
            If rRet = eRetCode.failed Then GoTo Exit_lbl2
            MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            rRet = eRetCode.failed
        End If
Exit_lbl2:

        Return rRet
    End Function

    ''' <summary>
    ''' Applies the margins to each sheet of the active workbook in turn. ExlSetMarginSheet catches
    ''' and reports its own errors, so one failing sheet does not stop the loop; only an exception
    ''' raised by the loop itself ends it early and leaves later sheets unchanged.
    ''' </summary>
    Private Function ExlSetMarginSheetAll(ByVal infInp As pinfSettingLayout) As eRetCode
        ' 戻り値      :
        ' 機能説明    :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) infInp       : 設定情報
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Dim objApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim objSh As Excel.Worksheet = Nothing
        '
        lblMessageStatus.Visible = True
        Application.DoEvents()
        '
        Try
            For Each objSh In objWb.Sheets
                lblMessageStatus.Text = " " & objSh.Name & " 設定中です..."
                ExlSetMarginSheet(objSh, infInp)
            Next
        Catch ex As Exception
            MessageBox.Show(Me, "ExlSetMarginSheetAll で処理エラーがありました." & vbCrLf & " " & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        '
        lblMessageStatus.Visible = False
        '
        Return rRet
    End Function

    ''' <summary>
    ''' An exception is shown; margins set before a failing property stay on the sheet and the rest
    ''' are skipped.
    ''' </summary>
    Private Function ExlSetMarginSheet(ByVal objSh As Excel.Worksheet, _
                                       ByVal infInp As pinfSettingLayout) As eRetCode
        ' 戻り値      :
        ' 機能説明    :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) objSh        : Shetオブジェクト
        '(i) infInp       : 設定情報
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Dim strErr As String = ""
        Try
            With objSh.PageSetup
                ' PageSetup margins are in points, and each entered value is multiplied by
                ' psgn変換定数 (28.8). A top margin of 2.0 becomes 57.6 and a header position of
                ' 0.8 becomes 23.04.
                .HeaderMargin = infInp.sgnHeader * psgn変換定数
                .TopMargin = infInp.sgnTop * psgn変換定数
                .FooterMargin = infInp.sgnFooter * psgn変換定数
                .BottomMargin = infInp.sgnUnder * psgn変換定数
                .LeftMargin = infInp.sgnLeft * psgn変換定数
                .RightMargin = infInp.sgnRight * psgn変換定数
            End With
        Catch ex As Exception
            strErr = "ExlSetMarginSheet で処理エラーがありました."
            ' The sheet name is added so a failure during the all-sheet loop shows which sheet it
            ' hit.
            strErr += vbCrLf & " シート : " & objSh.Name
            strErr += vbCrLf & " " & ex.Message
            MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return rRet
    End Function

    ''' <summary>
    ''' Sets page setup on each sheet of the active workbook. The per-sheet result goes to pRetVal
    ''' but neither stops the loop nor changes the outcome; ok is returned once the loop finishes,
    ''' and an exception inside it ends the loop with failed and no message.
    ''' </summary>
    Private Function ExlSetPageSettingSheetAll(ByVal bolPaperA4 As Boolean) As eRetCode
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 全てのシートの用紙設定を行う
        ' 返り値    : 成功 = ok / 失敗 = failed
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) bolPaperA4   : A4指定なら True
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Dim objApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        '
        lblMessageStatus.Visible = True
        Application.DoEvents()
        '
        Try
            For Each objSh In objWb.Sheets
                lblMessageStatus.Text = " " & objSh.Name & " 設定中です..."
                pRetVal = ExlSetPageSettingSheet(objSh, bolPaperA4)
            Next
            rRet = eRetCode.ok
        Catch ex As Exception
        End Try
        '
        lblMessageStatus.Visible = False
        '
        Return rRet
    End Function

    ''' <summary>
    ''' Loads or saves the history list through one Shift-JIS text file per form, named from the
    ''' form's Name plus _History.ini inside the folder pGetSettingFolder returns. Each list item is
    ''' one line of the file.
    ''' </summary>
    Private Function GetSaveSettingHistory(ByVal bolGet As eGetSave) As eRetCode
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 文字設定の履歴をファイルから取得/ファイルに保存する
        ' 返り値    : 成功 = ok / 失敗 = failed
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        ' (i) bolGet       : 取得ならeGet / 保存ならeSave
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Dim strSettingFolder As String = pGetSettingFolder()
        Dim strFile As String = ""
        Dim strLine As String = ""      ' 読込データ
        Dim intCnt As Integer = 0       ' 読込バイト数
        Dim strErr As String = ""
        '
        strFile = pAdd_PathFile(strSettingFolder, Name & "_History.ini")
        '
        If bolGet = eGetSave.eGet Then
            ' 設定をファイルから読み込む場合
            mbolReadHis = True
            ' The list is emptied and unsorted while lines are appended, then sorted once at the
            ' end, so after loading the history appears in sorted order rather than file order.
            lstHis.Items.Clear()
            lstHis.Sorted = False
            '
            ' 設定ファイルがあれば読み込む
            If File.Exists(strFile) = True Then
                ' With no file, the list stays empty and the result stays failed; Shown does not
                ' look at the result.
                Dim rSr = New StreamReader(strFile, Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        ' Reading stops at end of file or at the first empty line, so lines after
                        ' a blank one are not loaded.
                        strLine = rSr.ReadLine()
                        ' 価値がなくなるまで
                        If strLine Is Nothing Then Exit Do
                        '
                        ' 行からの返却文字がないのなら終了
                        If strLine.Length = 0 Then Exit Do
                        lstHis.Items.Add(strLine)
                    Loop Until strLine Is Nothing
                    '
                    ' ストリームを閉じる
                    rSr.Close()
                    rRet = eRetCode.ok
                Catch ex As Exception
                    strErr = "GetSaveSettingHistory.Get.で処理エラーがありました."
                    strErr += vbCrLf & " " & ex.Message
                    strErr += vbCrLf & "のエラーがありました."
                    MessageBox.Show(strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            ' Turning Sorted back on sorts the loaded lines.
            lstHis.Sorted = True
        Else
            '------------------------------------------------------------------------------------------------------------------------
            ' 保存の場合
            ' すでにファイルがあれば削除
            If File.Exists(strFile) = True Then
                ' The old file is deleted first; a delete error is ignored, but if the file is
                ' still present afterwards the save stops and returns failed without writing.
                Try
                    File.Delete(strFile)
                Catch ex As Exception
                    ' 無視
                End Try
                '
                If File.Exists(strFile) = True Then
                    Return rRet
                End If
            End If
            ' ファイル新規作成のインスタンスを生成
            Dim rSw = New StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                For intCnt = 0 To lstHis.Items.Count - 1
                    ' Only spaces are trimmed: the tabs keep all six fields, empty ones too.
                    rSw.WriteLine(lstHis.Items(intCnt).Trim(" "c))
                Next intCnt
                '
                ' ストリームを閉じる
                rSw.Close()
                '
                rRet = eRetCode.ok
            Catch ex As Exception
                strErr = "GetSaveSettingHistory.Save.で処理エラーがありました."
                strErr += vbCrLf & " " & ex.Message
                strErr += vbCrLf & "のエラーがありました."
                MessageBox.Show(strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            '
            '------------------------------------------------------------------------------------------------------------------------
        End If
        '
        mbolReadHis = False
        Return rRet
    End Function

    ''' <summary>
    ''' Sets landscape orientation and scales the sheet to one page wide by one page tall; Zoom must
    ''' be False for Excel to use the FitToPages values. Paper size changes only for A4, otherwise
    ''' the sheet keeps its own. Any exception returns failed with no message.
    ''' </summary>
    Private Function ExlSetPageSettingSheet(ByVal objSh As Excel.Worksheet, _
                                            ByVal bolPaperA4 As Boolean) As eRetCode
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 指定されたシートを用紙設定を行う
        ' 返り値    : 成功 = ok / 失敗 = failed
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) objSh        : Sheetオブジェクト
        '(i) bolPaperA4   : A4指定なら True
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Try
            With objSh.PageSetup
                .Zoom = False
                .Orientation = Excel.XlPageOrientation.xlLandscape
                .FitToPagesWide = 1
                .FitToPagesTall = 1
                If bolPaperA4 = True Then .PaperSize = Excel.XlPaperSize.xlPaperA4
            End With
            '
            rRet = eRetCode.ok
        Catch ex As Exception
        End Try
        '
        Return rRet
    End Function

    ''' <summary>
    ''' Writes the header/footer slots to every sheet through pExlSheetHeaderFooterString, stopping
    ''' at the first sheet that reports failure and showing that sheet's name with the text the call
    ''' returned in strMsg. Screen updating is off during the loop and switched back on after it,
    ''' even when the loop throws.
    ''' </summary>
    Private Function ExlSheetAllHeaderFooterString(ByVal infInp As pinfSettingLayout) As eRetCode
        '------------------------------------------------------------------------------------------------------------------------
        ' 機能      : 定義シートの書式(ヘッダー/フッタ)を全てのシートに対して設定する
        ' 返り値    : 成功 = ok / 失敗 = failed
        ' 機能説明  :
        '------------------------------------------------------------------------------------------------------------------------
        '(i) infInp       : 設定するヘッダーフッター書式
        '------------------------------------------------------------------------------------------------------------------------
        Dim rRet As eRetCode = eRetCode.failed
        Dim strErr As String = ""
        Dim strMsg As String = ""
        Dim objApp As Excel.Application = Globals.ThisAddIn.Application
        Dim objWb As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        ' The active sheet and, below, the window caption are captured before the loop and
        ' restored after it, so the user ends on the sheet and caption they started with.
        Dim objSt As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim objSh As Excel.Worksheet = Nothing
        Dim strLine As String = ""
        Dim intCnt As Integer = 0
        '
        objProgressBar.Minimum = 0
        ' Maximum is one more than the sheet count and Value rises by one per sheet, so with 4
        ' sheets the bar ends at 4 of 5.
        objProgressBar.Maximum = objWb.Sheets.Count + 1
        objProgressBar.Value = 0
        objProgressBar.Visible = True
        lblMessageStatus.Visible = True
        lblMessageStatus.Text = ""
        strLine = objApp.ActiveWindow.Caption
        Application.DoEvents()
        '
        Try
            objApp.ScreenUpdating = False
            For Each objSh In objWb.Sheets
                intCnt += 1
                objProgressBar.Value = intCnt
                lblMessageStatus.Text = objSh.Name & " 処理中です..."
                ' Lets the progress bar and status label repaint for each sheet while Excel's own
                ' screen updating is off.
                Application.DoEvents()
                pRetVal = pExlSheetHeaderFooterString(objSh, infInp, strMsg)
                If pRetVal = eRetCode.ok Then

                Else
                    strErr = "ExlSheetAllHeaderFooterString で処理エラーがありました."
                    strErr += vbCrLf & " シート : " & objSh.Name
                    strErr += vbCrLf & " " & strMsg
                    MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit For
                End If
            Next
            ' ok is returned only when the last sheet processed succeeded; after an Exit For,
            ' pRetVal still holds that sheet's failure.
            If pRetVal = eRetCode.ok Then rRet = eRetCode.ok
        Catch ex As Exception
            strErr = "ExlSheetAllHeaderFooterString で処理エラーがありました."
            strErr += vbCrLf & " " & ex.Message
            MessageBox.Show(Me, strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        '
        objSt.Activate()
        objApp.ActiveWindow.Caption = strLine
        objApp.ScreenUpdating = True
        objProgressBar.Visible = False
        lblMessageStatus.Visible = False
        Application.DoEvents()
        '
        Return rRet

    End Function

    ''' <summary>
    ''' The twelve entries here are the only choices the six position combos start with, and the
    ''' other five get them in the same order. ChkForm matches pMSG_PAGENO, pMSG_FILE_NAME and
    ''' pMSG_COMPANY_LOGO. Saved settings and history lines store the text itself, so text saved
    ''' earlier no longer matches an item once a label's text changes.
    ''' </summary>
    Private Sub SetComboBox()
        Dim intCnt As Integer = 0

        cmbTopL.Items.Add(pMSG_NON)
        cmbTopL.Items.Add(pMSG_COMPANY_NAME)
        cmbTopL.Items.Add(pMSG_COMPANY_LOGO)
        cmbTopL.Items.Add(pMSG_USER_NAME)
        cmbTopL.Items.Add(pMSG_SHEET_NAME)
        cmbTopL.Items.Add(pMSG_PAGENO)
        cmbTopL.Items.Add(pMSG_FILE_NAME)
        cmbTopL.Items.Add(pMSG_CREATE_DATE)
        cmbTopL.Items.Add(pMSG_UPDATE_DATE)
        cmbTopL.Items.Add(pMSG_SIGNATURE)
        cmbTopL.Items.Add(pMSG_CONDIDENTIAL)
        cmbTopL.Items.Add(pMSG_社外秘)

        For intCnt = 0 To cmbTopL.Items.Count - 1
            cmbTopC.Items.Add(cmbTopL.Items(intCnt))
            cmbTopR.Items.Add(cmbTopL.Items(intCnt))
            cmbLowR.Items.Add(cmbTopL.Items(intCnt))
            cmbLowC.Items.Add(cmbTopL.Items(intCnt))
            cmbLowL.Items.Add(cmbTopL.Items(intCnt))
        Next
        '
        cmbPageFormat.Items.Add(pMSG_PAGE_FORMAT_CURR)
        cmbPageFormat.Items.Add(pMSG_PAGE_FORMAT_TOTAL)
        ' Index 1 is pMSG_PAGE_FORMAT_TOTAL, the same default SetSetting uses.
        cmbPageFormat.SelectedIndex = 1
        '
        For intCnt = 10 To 100 Step 10
            ' Adds 010, 020 up to 100, ten items zero-padded to three digits; SetSetting formats a
            ' stored scale the same way, so 50 shows as 050 and matches an item.
            cmbLogoPar.Items.Add(intCnt.ToString("000"))
        Next
        ' Matches the last item; this value shows until Shown applies the saved or default
        ' settings.
        cmbLogoPar.Text = "100"
        '
    End Sub
End Class
