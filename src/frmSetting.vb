' Settings dialog that loads stored preferences into text boxes on first display and lets the user
' edit them by typing, through a font dialog, a file browser or by dropping a workbook onto the
' template box. Form state is restored in Load and saved in FormClosing through
' basCommForm.pGetSaveFormSetting. On OK, ChkForm copies every box into a fresh pinfSetting and
' validates it. Only if both that check and basBenry.pGetSaveSetting succeed is the shared
' basBenry.piSt replaced and the form closed. KeyPreview routes keys to the form's KeyDown first,
' which is how Enter moves focus between fields.
Option Explicit On

Imports System.Windows.Forms

Public Class frmSetting
    ''' <summary>
    ''' Ensures the settings are read into the boxes only on the first Shown event, even if Shown is
    ''' raised again.
    ''' </summary>
    Private mbolShown As Boolean = False      '初回表示済フラグ

    ''' <summary>
    ''' Set while cmdOK_Click runs, so a second click arriving during the check or save returns at
    ''' once instead of saving twice.
    ''' </summary>
    Private mbolEvents As Boolean = False   '処理済フラグ
    ''' <summary>
    ''' Form_FormClosing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Uses the same flag pattern as the Get call in Load, so the state saved here is the state
        ' restored on the next open.
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
    End Sub
    ''' <summary>
    ''' Form_Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        Me.Text = Me.Text & " ver : " & basComm.pGetAppVersion(True)
        ' Lets frmSetting_KeyDown see Enter before the focused text box does.
        Me.KeyPreview = True

        Me.AllowDrop = True                 'ドラッグアンドドロップ
        ' Only the template box has DragEnter and DragDrop handlers, so drops are acted on only
        ' there.
        Me.txtFileTemplate.AllowDrop = True '書式ファイル

        lblMessage.Visible = False
    End Sub
    ''' <summary>
    ''' Form_Shown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSetting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.mbolShown = False Then
            Me.mbolShown = True
            Application.DoEvents()                              '強制イベント
            ' The label is shown and repainting is suspended before the boxes are filled, so the
            ' user does not see them change one by one.
            Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "準備中です...", MessageFlagTemp.eProcess)
            Call basCommForm.pControlRedrawOff(Me)              '再描画しない
            ' Reads into the shared basBenry.piSt. On failure, company is blanked, the user name
            ' comes from pGetUserName, the other fields take whatever piSt already holds, and the
            ' template box keeps its designer value.
            pRetVal = basBenry.pGetSaveSetting(basComm.eGetSave.eGet, basBenry.piSt)
            If pRetVal = basComm.eRetCode.failed Then

                Me.txtComp.Text = "" '会社名
                Me.txtUser.Text = basComm.pGetUserName() '担当者
                Me.txtFooter.Text = piSt.strFooter '署名
                Me.txtColW.Text = piSt.sgnColW.ToString '列幅
                Me.txtRowH.Text = piSt.sgnRowH.ToString '行幅

                Me.txtFontSize.Text = piSt.sgnFontSize.ToString 'フォントサイズ
                Me.txtFontName.Text = piSt.strFontName 'フォント名
                Me.txtFontBold.Text = piSt.strFontBold '太字

            Else
                Me.txtComp.Text = piSt.strCompanyName '会社名
                Me.txtUser.Text = piSt.strUserName '担当者
                Me.txtFooter.Text = piSt.strFooter '署名
                Me.txtColW.Text = piSt.sgnColW.ToString '列幅
                Me.txtRowH.Text = piSt.sgnRowH.ToString '行幅

                Me.txtFontSize.Text = piSt.sgnFontSize.ToString 'フォントサイズ
                Me.txtFontName.Text = piSt.strFontName 'フォント名
                Me.txtFontBold.Text = piSt.strFontBold '太字

                Me.txtFileTemplate.Text = piSt.strFileTemplate '書式ファイル名
            End If
            Application.DoEvents()                      '強制イベント
        End If
        ' These two calls sit outside the first-time block, so repainting is switched back on and
        ' the label hidden on every Shown event.
        Call basCommForm.pControlRedrawOn(Me)           '再描画をする
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
    End Sub
    ''' <summary>
    ''' Form_KeyDown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSetting_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Forward unless the modifiers are exactly Shift. Shift+Enter moves back, but
            ' Ctrl+Shift+Enter moves forward. Focus only lands on tab stops, enters containers and
            ' wraps from the last control to the first.
            Call Me.SelectNextControl(Me.ActiveControl, Not (e.Modifiers = Keys.Shift), True, True, True)
            ' The KeyPress character still arrives at the text box; TextBox_KeyPress swallows it
            ' there.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' 書式ファイル名参照ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRef_Click(sender As Object, e As EventArgs) Handles cmdRef.Click
        Dim strFilePath As String
        Dim strRef As String
        Dim strDir As String = ""

        strRef = Me.txtFileTemplate.Text.Trim
        If strRef.Length = 0 Then
            ' With no current path the dialog starts at the C drive root. Otherwise it starts from
            ' the existing path and the folder extracted from it.
            strFilePath = basFileForm.pOpenFileDialog("C:\", "xls,xlsx", "")
        Else
            strDir = basFile.pGetFilePathName2PathNameNet(strRef)
            strFilePath = basFileForm.pOpenFileDialog(strRef, "xls,xlsx", strDir)
        End If

        ' An empty result means the dialog was cancelled, so the box keeps its old path.
        If strFilePath.Length = 0 Then
            'キャンセル
        Else
            Me.txtFileTemplate.Text = strFilePath
        End If
    End Sub
    ''' <summary>
    ''' 書式ファイルを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblFileTemplate_DoubleClick(sender As Object, e As EventArgs) Handles lblFileTemplate.DoubleClick
        Dim strRef As String
        Dim strMsg As String = ""

        strRef = Me.txtFileTemplate.Text.Trim
        ' The trimmed path is checked first so that Explorer is only asked to open a file that
        ' pChk_File accepts.
        pRetVal = basFile.pChk_File(strRef)
        If pRetVal = basComm.eRetCode.failed Then
            strMsg = "書式ファイルが存在しません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            basFile.pOpenExplorer(strRef)
        End If

    End Sub
    ''' <summary>
    ''' cmdFont_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdFont_Click(sender As Object, e As EventArgs) Handles cmdFont.Click
        Try
            ' Any exception from the dialog is swallowed, leaving the three font boxes as they
            ' were.
            If Me.objFontDialog.ShowDialog() = DialogResult.OK Then

                Me.txtFontName.Text = objFontDialog.Font.Name '文字列型に変換

                ' Size is a Single and is converted implicitly to text, so 10.5 shows as "10.5".
                Me.txtFontSize.Text = objFontDialog.Font.Size  '文字列型に変換

                If objFontDialog.Font.Bold = True Then
                    Me.txtFontBold.Text = "太字"
                Else
                    Me.txtFontBold.Text = "普通"
                End If
            End If
        Catch ex As Exception
            'キャンセル
        End Try
        ' Runs whether the dialog was accepted, cancelled or threw.
        Me.txtFontSize.Focus()
    End Sub
    ''' <summary>
    ''' 更新ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        If Me.mbolEvents = True Then Exit Sub
        Me.mbolEvents = True

        ' This local copy shadows the shared piSt, so a failed check or save leaves basBenry.piSt
        ' untouched.
        Dim piSt As New basBenry.pinfSetting

        '*** 画面ロックする
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "チェック中です...", MessageFlagTemp.eProcess)

        pRetVal = ChkForm(piSt)
        If pRetVal = basComm.eRetCode.failed Then
            GoTo GoExit
        End If

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "保存中です...", MessageFlagTemp.eProcess)

        pRetVal = basBenry.pGetSaveSetting(basComm.eGetSave.eSave, piSt)
        If pRetVal = basComm.eRetCode.failed Then
            GoTo GoExit
        End If

        basBenry.piSt = piSt  '設定値

        ' Execution continues into GoExit after Close, which hides the label and clears the
        ' re-entry flag.
        Me.Close()

GoExit:
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "準備中です...", MessageFlagTemp.eProcess)
        Me.mbolEvents = False
    End Sub
    ''' <summary>
    ''' 設定保存先フォルダを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdFolderSetting_Click(sender As Object, e As EventArgs) Handles cmdFolderSetting.Click

        ':設定保存先フォルダファイルパス
        Dim strStPath As String
        strStPath = basBenry.pGetSettingFolder()
        Call basFile.pOpenExplorer(strStPath)

    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' 書式ファイルにドラッグアンドドロップ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtFileTemplate_DragDrop(sender As Object, e As DragEventArgs) Handles txtFileTemplate.DragDrop
        Dim strMsg As String
        Dim strSTPath As String = "C:\"
        Dim enmAtr As System.IO.FileAttributes = System.IO.File.GetAttributes(strSTPath)
        Dim sa() As String
        Dim strEx As String = ""

        strMsg = ""
        ' FileDrop data is an array of full paths, one for each dropped item.
        sa = e.Data.GetData(DataFormats.FileDrop)
        Application.DoEvents()

        ' Two dropped files give the "multiple" message, and the box is left unchanged.
        If sa.Length > 1 Then
            '複数はダメ
            strMsg = "複数は設定できません."
        Else
            ' Attributes are read from the dropped path itself so that a folder can be told apart
            ' from a file.
            enmAtr = System.IO.File.GetAttributes(sa(0))
            If (enmAtr And System.IO.FileAttributes.Directory) = System.IO.FileAttributes.Directory Then
                strMsg = "フォルダは追加できませんでした."
            Else
                ' The extension is lower-cased, so "Book.XLSX" is accepted and "Book.xls" is
                ' refused.
                strEx = basFile.pGetFileName2ExtendNameNet(sa(0)).ToLower
                If strEx <> "xlsx" Then
                    strMsg = "拡張子 xlsx (Excel)以外は追加できません."
                Else
                    Me.txtFileTemplate.Text = sa(0)
                End If
            End If
        End If

        ' Exactly one of the rejection messages can be set, and it is shown only when the drop was
        ' refused.
        If strMsg.Length > 0 Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Me.txtFileTemplate.Focus()
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' 書式ファイルにドラッグアンドドロップ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtFileTemplate_DragEnter(sender As Object, e As DragEventArgs) Handles txtFileTemplate.DragEnter
        'ドラッグアンドドロップの許可
        ' Only files and folders are accepted: the drop reads the FileDrop data.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)

    End Sub
    ''' <summary>
    ''' TextBox_KeyPress
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtComp.KeyPress, txtFooter.KeyPress, txtUser.KeyPress,
                                                                                                             txtColW.KeyPress, txtRowH.KeyPress, txtFontSize.KeyPress

        Select Case e.KeyChar
            ' Marking Enter and Escape handled keeps these single-line boxes from acting on those
            ' characters.
            Case Chr(Keys.Return), Chr(Keys.Escape)
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChkForm(ByRef rpiSt As basBenry.pinfSetting) As basComm.eRetCode
        ' Starts as ok and becomes failed only through the Catch or when a validation message is
        ' set.
        ChkForm = basComm.eRetCode.ok
        Dim strMsg As String = ""

        ' All fields are copied into the caller's structure before any check, so it is filled even
        ' when validation fails.
        rpiSt.strCompanyName = Me.txtComp.Text.Trim
        rpiSt.strUserName = Me.txtUser.Text.Trim
        rpiSt.strFooter = Me.txtFooter.Text.Trim
        rpiSt.sgnColW = basComm.pIn2Number(Me.txtColW.Text)
        rpiSt.sgnRowH = basComm.pIn2Number(Me.txtRowH.Text)

        rpiSt.sgnFontSize = basComm.pIn2Number(Me.txtFontSize.Text)
        rpiSt.strFontName = Me.txtFontName.Text.Trim
        ' Empty font name and bold text fall back to fixed defaults instead of failing validation.
        If rpiSt.strFontName.Length = 0 Then
            rpiSt.strFontName = "ＭＳ Ｐゴシック"
        End If
        rpiSt.strFontBold = Me.txtFontBold.Text.Trim
        If rpiSt.strFontBold.Length = 0 Then
            rpiSt.strFontBold = "標準"
        End If

        rpiSt.strFileTemplate = Me.txtFileTemplate.Text.Trim
        Try
            ' Checks stop at the first failure, so only one message is shown. With an empty
            ' company and a column width of 1, only the company message appears.
            If rpiSt.strCompanyName.Length = 0 Then
                strMsg = "会社名が未設定です."
            ElseIf rpiSt.strUserName.Trim.Length = 0 Then
                strMsg = "ユーザー名が未設定です."
            ElseIf rpiSt.strFooter.Trim.Length = 0 Then
                strMsg = "フッター(左)が未設定です."
            ElseIf (rpiSt.sgnColW < 3 Or rpiSt.sgnColW > 99) Then
                strMsg = "列幅は、3～99 の範囲です."
            ElseIf (rpiSt.sgnRowH < 2 Or rpiSt.sgnRowH > 9) Then
                strMsg = "行高さは、2～9 の範囲です."
            ElseIf (rpiSt.sgnFontSize < 8 Or rpiSt.sgnFontSize > 99) Then
                strMsg = "フォントサイズは、8～99 の範囲です."
            Else
                ' An empty template path is allowed. A non-empty one must pass pChk_File.
                If rpiSt.strFileTemplate.Length > 0 Then
                    pRetVal = basFile.pChk_File(rpiSt.strFileTemplate)
                    If pRetVal = basComm.eRetCode.ok Then
                    Else
                        strMsg = "書式ファイルが存在しません."
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception text is shown here and failed is returned.
            strMsg = "ChkFrom.エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ChkForm = basComm.eRetCode.failed
        End Try

        ' After the Catch has already shown its message, this exit skips the second MessageBox.
        ' With no message set, the result stays ok.
        If ChkForm = basComm.eRetCode.failed Then GoTo GoExit
        If strMsg.Length = 0 Then GoTo GoExit

        Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        ChkForm = basComm.eRetCode.failed

GoExit:
    End Function

End Class
