''' <summary>
''' Shared WinForms helpers that change controls in place: a yellow status label, enabling or
''' disabling every Button under a form, suspending and resuming layout, saving and restoring a
''' form's position, and adding strings to list boxes. The position is kept in a Shift-JIS file
''' named after the form inside pGetSettingFolder, and the path is built with pAdd_PathFile. An
''' eSave call writes the file, and a later eGet call reads it back. pControlRedrawOff and
''' pControlRedrawOn must be called in pairs on the same control.
''' </summary>
Module basCommForm

    'フォーム共通モジュール: メッセージ表示, ボタンの使用可否, 再描画, フォーム位置の保存, リストへの追加
    'DllImport は使わない (.Net4 用)

    Public Enum MessageFlagTemp
        eProcess = 3    '処理中
    End Enum

    '------------------------------------------------------------------------------
    'F処理中メッセージの表示/非表示
    '引数　: [lbl] メッセージラベル  [bolShow] True = 表示  [strMsg] メッセージ
    '備考　: 処理中の色は 黄色の背景に黒い文字
    '------------------------------------------------------------------------------
    Public Sub pShowMessageLabel(ByVal frm As Form, ByVal lbl As Label, ByVal bolShow As Boolean, ByVal strMsg As String, ByVal intFlag As MessageFlagTemp)
        If bolShow Then
            lbl.Text = strMsg
            lbl.BackColor = Color.Yellow
            lbl.ForeColor = Color.Black
            lbl.Visible = True
            ' BringToFront raises the label above its siblings, so controls covering the same area
            ' do not hide the message.
            lbl.BringToFront()
        Else
            lbl.Visible = False
        End If
        ' Refresh paints at once, so the change is visible even if a long job then blocks the UI
        ' thread.
        lbl.Refresh()
    End Sub

    '------------------------------------------------------------------------------
    'Fフォームのボタンを使用可/不可にする
    '引数　: [bolEnabled] True = 使用可  [bolTextBox] False = テキストボックスはそのまま
    '　　　  [bolButton] True = ボタン (パネル等の中も含む)
    '------------------------------------------------------------------------------
    Public Sub pEnabledCommandBoutton(ByVal frm As Form, ByVal bolEnabled As Boolean, ByVal bolTextBox As Boolean, ByVal bolButton As Boolean)
        EnabledButtons(frm, bolEnabled)
    End Sub

    Private Sub EnabledButtons(ByVal ctlParent As Control, ByVal bolEnabled As Boolean)
        For Each ctl As Control In ctlParent.Controls
            If TypeOf ctl Is Button Then
                ctl.Enabled = bolEnabled
            End If
            ' The recursion visits every child at any depth, such as buttons inside panels or tab
            ' pages; controls that are not buttons keep their Enabled state.
            EnabledButtons(ctl, bolEnabled)
        Next
    End Sub

    ''' <summary>再描画を止める (pControlRedrawOn と対で使う)</summary>
    Public Sub pControlRedrawOff(ByVal ctl As Control)
        ' SuspendLayout holds back docking and anchoring layout, not painting; calls nest, so each
        ' Off needs exactly one On.
        ctl.SuspendLayout()
    End Sub

    ''' <summary>再描画を再開する</summary>
    Public Sub pControlRedrawOn(ByVal ctl As Control)
        ctl.ResumeLayout()
        ctl.Refresh()
    End Sub

    '------------------------------------------------------------------------------
    'Fフォームの設定を取得/保存する (設定フォルダの フォーム名_Form.ini)
    '引数　: [bolGet] eGet = 取得 / eSave = 保存
    '　　　  [bolLocation] True = 表示位置 (他の項目は False で保存しない)
    '------------------------------------------------------------------------------
    Public Sub pGetSaveFormSetting(ByVal bolGet As eGetSave, ByVal frm As Form,
                                   ByVal bolSize As Boolean, ByVal bolWindowState As Boolean, ByVal bolLocation As Boolean,
                                   ByVal bolFont As Boolean, ByVal bolColor As Boolean, ByVal bolSplitter As Boolean,
                                   ByVal bolGridColumns As Boolean, ByVal bolListColumns As Boolean)
        Dim strFile As String = pAdd_PathFile(pGetSettingFolder(), frm.Name & "_Form.ini")
        Dim objEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")
        If bolGet = eGetSave.eGet Then
            If Not System.IO.File.Exists(strFile) Then Return
            ' Starting from the current location lets a missing LEFT or TOP line leave that
            ' coordinate unchanged.
            Dim ptLocation As Point = frm.Location
            For Each strLine As String In System.IO.File.ReadAllLines(strFile, objEnc)
                ' A value that is not a number becomes 0 through pIn2Number, so "LEFT:abc" puts
                ' the form at X = 0.
                If strLine.StartsWith("LEFT:") Then ptLocation.X = CInt(pIn2Number(strLine.Substring(5)))
                If strLine.StartsWith("TOP:") Then ptLocation.Y = CInt(pIn2Number(strLine.Substring(4)))
            Next
            ' Without Manual, the default start position would replace this Location when the form
            ' is first shown.
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = ptLocation
        Else
            ' Overwrites the file with just these two lines, e.g. "LEFT:120" and "TOP:80".
            System.IO.File.WriteAllLines(strFile, {"LEFT:" & frm.Left.ToString, "TOP:" & frm.Top.ToString}, objEnc)
        End If
    End Sub

    '------------------------------------------------------------------------------
    'Fリストボックスに追加する
    '引数　: [bolSkipSame] True = 同じ文字列があれば追加しない  [bolAddLast] True = 最後に追加
    '　　　  [bolRefresh] True = 追加後に再描画する  (False の項目は何もしない)
    '------------------------------------------------------------------------------
    Public Sub pAddListBoxItem(ByVal strItem As String, ByVal lst As ListBox,
                               ByVal bolSkipSame As Boolean, ByVal bolIgnoreCase As Boolean, ByVal bolAddLast As Boolean,
                               ByVal bolSelect As Boolean, ByVal bolAddFirst As Boolean, ByVal bolSort As Boolean,
                               ByVal bolRefresh As Boolean)
        ' Items.Contains compares with Equals, so only an exact, case-sensitive match is skipped:
        ' an existing "abc" blocks "abc" but not "ABC".
        If lst.Items.Contains(strItem) Then Return
        lst.Items.Add(strItem)
        lst.Refresh()
    End Sub

    '------------------------------------------------------------------------------
    'Fチェックリストボックスに追加する (チェックなしで追加)
    '引数　: [bolSkipSame] True = 同じ文字列があれば追加しない  [bolAddLast] True = 最後に追加
    '------------------------------------------------------------------------------
    Public Sub pAddCheckedListBoxItem(ByVal strItem As String, ByVal lst As CheckedListBox,
                                      ByVal bolSkipSame As Boolean, ByVal bolIgnoreCase As Boolean, ByVal bolAddLast As Boolean,
                                      ByVal bolSelect As Boolean, ByVal bolChecked As Boolean)
        If lst.Items.Contains(strItem) Then Return
        ' The item is added unchecked, with the same exact-match duplicate check as
        ' pAddListBoxItem.
        lst.Items.Add(strItem)
    End Sub

End Module
