' Keeps the add-in's user settings and page-layout choices in Shift-JIS "KEY:value" .ini files
' under a per-user AppData folder, and applies the layout to an Excel worksheet's headers and
' footers. Each pGetSaveSetting* function takes an eGetSave flag. With eGet it resets the
' structure passed ByRef to defaults and then loads the file into it; with any other value it
' rewrites the file from that structure. pAppIniBenry fills the shared piSt record.
' pGetSelectString and pExlSheetHeaderFooterString later read the company name, user name, footer
' text and font from piSt, so pAppIniBenry must run first. pExlSheetHeaderFooterString turns each
' of the six header/footer slots, which hold display labels from the layout settings, into Excel
' header codes, text with a font code, or a logo picture.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel

Module basBenry
    '''■■■ 追加Enum定数 ■■■
    Public Const xlWait = 2
    Public Const xlDefault = -4143
    Public Const xlNone = -4142
    Public Const xlAutomatic = -4105
    Public Const xlThemeColorDark1 = 1
    Public Const xlThemeColorLight2 = 4
    Public Const xlThemeColorAccent2 = 6
    Public Const xlDiagonalDown = 5
    Public Const xlDiagonalUp = 6
    Public Const xlEdgeLeft = 7
    Public Const xlEdgeTop = 8
    Public Const xlEdgeBottom = 9
    Public Const xlEdgeRight = 10
    Public Const xlInsideVertical = 11
    Public Const xlInsideHorizontal = 12
    Public Const xlCalculationManual = -4135
    Public Const xlPortrait = 1
    Public Const xlLandscape = 2
    Public Const xlSolid = 1
    Public Const xlThin = 2
    Public Const xlSingle = 2
    Public Const xlContinuous = 1
    Public Const xlGeneral = 1
    Public Const xlCenter = -4108
    Public Const xlRight = -4152
    Public Const xlLeft = -4131
    Public Const xlToLeft = -4159
    Public Const xlDouble = -4119
    Public Const xlThick = 4
    Public Const xlUp = -4162
    Public Const xlToRight = -4161
    Public Const xlOpenXMLWorkbook = 51
    Public Const xlContext = -5002
    Public Const xlPaperA4 = 9
    Public Const xlFormatMMDD As String = "mm/dd"
    Public Const xlThemeColorAccent5 = 9
    Public Const xlDownThenOver = 1
    Public Const xlPrintErrorsDisplayed = 0
    Public Const xlCalculationAutomatic = -4105
    Public Const xlPrintNoComments = -4142
    Public Const xlTypePDF = 0
    Public Const xlQualityStandard = 0
    Public Const xlLastCell = 11
    Public Const xlEmptyCellReferences = 7
    Public Const xlEvaluateToError = 1
    Public Const xlInconsistentFormula = 4
    Public Const xlNumberAsText = 3
    Public Const xlOmittedCells = 5
    Public Const xlTextDate = 2
    Public Const xlUnlockedFormulaCells = 6
    Public Const psgn変換定数 As Single = 28.8F
    Public pbolReturn As Boolean = False
    Public pstrSheets() As String = Nothing
    Public pintstrSheets As Integer = 0
    Public pstrShapes() As String = Nothing
    Public pintstrShapes As Integer = 0
    ''' <summary>
    ''' Used both as the last folder name under AppData and as the prefix of every settings file
    ''' name, e.g. solriZo_Setting.ini. Changing it puts all previously stored settings out of
    ''' reach.
    ''' </summary>
    Private mSETTING_BENRY As String = "solriZo"
    ''' <summary>
    ''' Per-user settings record whose shared copy is piSt. strFileTemplate is loaded from its own
    ''' file rather than from the main settings file.
    ''' </summary>
    Public Structure pinfSetting
        Dim strComputerName As String
        Dim strPCUserName As String
        Dim strPCUserNameJP As String
        Dim strCompanyName As String
        Dim strUserName As String
        Dim strFooter As String
        Dim sgnColW As Single
        Dim sgnRowH As Single
        Dim sgnFontSize As Single
        Dim strFontName As String
        Dim strFontBold As String
        Dim strFileTemplate As String
        Dim bolSettingOK As Boolean
    End Structure
    ''' <summary>
    ''' Shared settings read by pGetSelectString (company name, user name, footer) and
    ''' pExlSheetHeaderFooterString (font name and style). It is empty until pAppIniBenry runs.
    ''' </summary>
    Public piSt As pinfSetting
    Public Structure pinfGridRow
        Dim intRowNo As Integer
        Dim strSheetName As String
        Dim strCELL_会社名 As String
        Dim strCELL_作成者名 As String
        Dim strCELL_作成日 As String
        Dim bolSetCell As Boolean
    End Structure
    Public pinfR() As pinfGridRow
    ''' <summary>
    ''' Resets piSt and loads the main settings file into it. The load branch resets the other text
    ''' fields but not strFontBold, so the style "普通" set here stays unless the file holds a
    ''' FONT_BOLD line.
    ''' </summary>
    Public Sub pAppIniBenry()
        piSt = New pinfSetting
        piSt.strComputerName = pGetComputerName()
        piSt.strPCUserName = pGetUserName()
        piSt.strPCUserNameJP = pGetUserNameFullJP("")
        piSt.strCompanyName = ""
        piSt.strUserName = ""
        piSt.strFooter = ""

        piSt.sgnColW = 3.5
        piSt.sgnRowH = 3.0
        piSt.sgnFontSize = 10
        piSt.strFontName = "ＭＳ Ｐゴシック"
        piSt.strFontBold = "普通"
        piSt.strFileTemplate = ""
        ' Only a successful read in pGetSaveSetting sets this True. It stays False when no file
        ' exists or the read fails.
        piSt.bolSettingOK = False
        ' The result is kept in pRetVal. A read failure has already been reported by a message box
        ' inside the call.
        pRetVal = pGetSaveSetting(eGetSave.eGet, piSt)
    End Sub
    ''' <summary>
    ''' With eGet, defaults are set first and then each "KEY:value" line overrides one field. Blank
    ''' lines, lines without a colon and unknown keys are ignored, so the dashed and "# File Make
    ''' Date:" lines written on save are skipped on load. Returns ok only when the read or the write
    ''' completes. A missing file in eGet returns failed, with the defaults in place and no message.
    ''' </summary>
    Public Function pGetSaveSetting(bolGet As eGetSave, ByRef rist As pinfSetting) As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim strFolder As String = pGetSettingFolder()
        Dim strFileSetting As String
        Dim strBuf As String
        Dim sIdx As Integer = 0
        Dim strFIELD As String
        Dim strVAL As String = ""
        Dim dblVAL As Double = 0
        Dim strMsg As String = ""
        Dim bolFieldEnabled As Boolean = False
        strFileSetting = pAdd_PathFile(strFolder, mSETTING_BENRY & "_Setting.ini")
        If bolGet = eGetSave.eGet Then
            rist.strCompanyName = ""
            rist.strUserName = pGetUserName.Trim()
            rist.strFooter = ""
            rist.sgnColW = 3.5
            rist.sgnRowH = 3.0
            rist.sgnFontSize = 10
            rist.strFontName = "ＭＳ Ｐゴシック"
            rist.strFileTemplate = ""
            ' A missing settings file is not an error here: the defaults above remain and iRet
            ' stays failed.
            If Not File.Exists(strFileSetting) Then
            Else
                Dim strr As New StreamReader(strFileSetting, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    ' ReadLine returns Nothing at end of file. In VB, Nothing compares equal to
                    ' "", so that last pass does nothing and the Until test ends the loop.
                    Do
                        strBuf = strr.ReadLine
                        If strBuf <> "" Then
                            ' The line is split at the first colon, and the field keeps its colon.
                            ' For example, "COL_WIDTH:12" gives sIdx 10, strFIELD "COL_WIDTH:" and
                            ' strVAL "12". A value that contains more colons, such as a drive
                            ' path, keeps them.
                            sIdx = InStr(strBuf, ":")
                            If sIdx > 0 Then
                                strFIELD = Mid(strBuf, 1, sIdx)
                                strVAL = Mid(strBuf, sIdx + 1)
                                ' True only when the whole value is "true" in any letter case.
                                If UCase(strVAL) = "TRUE" Then
                                    bolFieldEnabled = True
                                Else
                                    bolFieldEnabled = False
                                End If
                                ' Every value goes through pIn2Number, even text values. Only the
                                ' numeric cases use dblVAL.
                                dblVAL = pIn2Number(strVAL)
                                ' Each match reassigns the field, so when a key appears twice the
                                ' later line wins.
                                Select Case strFIELD
                                    Case "COMPANY_NAME:"
                                        rist.strCompanyName = strVAL
                                    Case "USER_NAME:"
                                        rist.strUserName = strVAL
                                    Case "FOOTER:"
                                        rist.strFooter = strVAL
                                    Case "COL_WIDTH:"
                                        ' Values below 3 become 3.5, not 3: 2 gives 3.5, 3 is
                                        ' kept, and 150 gives 99.
                                        If dblVAL < 3 Then dblVAL = 3.5
                                        If dblVAL > 99 Then dblVAL = 99
                                        rist.sgnColW = dblVAL
                                    Case "ROW_HEIGHT:"
                                        ' Clamped to the range 2 to 9: 1.5 gives 2 and 12 gives 9.
                                        If dblVAL < 2 Then dblVAL = 2.0
                                        If dblVAL > 9 Then dblVAL = 9
                                        rist.sgnRowH = dblVAL
                                    Case "FONT_SIZE:"
                                        ' Clamped to the range 8 to 99: 6 gives 8 and 120 gives
                                        ' 99.
                                        If dblVAL < 8 Then dblVAL = 8
                                        If dblVAL > 99 Then dblVAL = 99
                                        rist.sgnFontSize = dblVAL
                                    Case "FONT_NAME:"
                                        rist.strFontName = strVAL
                                    Case "FONT_BOLD:"
                                        rist.strFontBold = strVAL
                                End Select
                            End If
                        End If
                    Loop Until strBuf Is Nothing
                    strr.Close()
                    rist.bolSettingOK = True
                    iRet = eRetCode.ok
                Catch e As Exception
                    strMsg = "pGetSaveSetting.Get.で処理エラーがありました."
                    strMsg &= vbCrLf & " " & e.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
                End Try
            End If
        Else
            ' The old file is deleted first. A failed delete is swallowed, then caught by the
            ' second Exists check, which returns failed without writing anything.
            If File.Exists(strFileSetting) Then
                Try
                    File.Delete(strFileSetting)
                Catch e As Exception
                End Try
                If File.Exists(strFileSetting) Then
                    Return iRet
                End If
            End If
            ' Shift-JIS matches the reader's encoding, so Japanese names round-trip.
            Dim strw As New StreamWriter(strFileSetting, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                strw.WriteLine("------------------------------------------------------")
                ' Text is trimmed on save, so leading and trailing spaces are lost on the next
                ' load.
                strw.WriteLine("COMPANY_NAME:" & rist.strCompanyName.Trim)
                strw.WriteLine("USER_NAME:" & rist.strUserName.Trim)
                strw.WriteLine("FOOTER:" & rist.strFooter.Trim)
                strw.WriteLine("COL_WIDTH:" & rist.sgnColW.ToString)
                strw.WriteLine("ROW_HEIGHT:" & rist.sgnRowH.ToString)
                strw.WriteLine("FONT_SIZE:" & rist.sgnFontSize.ToString)
                strw.WriteLine("FONT_NAME:" & rist.strFontName.Trim)
                strw.WriteLine("FONT_BOLD:" & rist.strFontBold.Trim)
                strw.Close()
                iRet = eRetCode.ok
            Catch e As Exception
                strMsg = "pGetSaveSetting.Save.で処理エラーがありました."
                strMsg &= vbCrLf & " " & e.Message
                strMsg &= vbCrLf & "のエラーがありました."
                System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
            End Try
        End If
        ' The template file name is read or written in its own file in both modes. This runs even
        ' when the main read or write failed, and its result does not change the value returned
        ' here.
        pGetSaveSettingTemplateFile(bolGet, rist.strFileTemplate)
        Return iRet
    End Function
    ''' <summary>
    ''' Same load/save pattern as pGetSaveSetting, with the single key FILE_NAME_TEMPLATE in a
    ''' separate file. It can therefore be called on its own without rewriting the main settings
    ''' file.
    ''' </summary>
    Public Function pGetSaveSettingTemplateFile(bolGet As basComm.eGetSave, ByRef rTemplateFile As String) As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim strFolder As String = pGetSettingFolder()
        Dim strFileSetting As String
        Dim strBuf As String
        Dim sIdx As Integer = 0
        Dim strFIELD As String
        Dim strVAL As String = ""
        Dim dblVAL As Double = 0
        Dim strMsg As String = ""
        Dim bolFieldEnabled As Boolean = False
        strFileSetting = pAdd_PathFile(strFolder, mSETTING_BENRY & "_SettingTeplate.ini")
        If bolGet = eGetSave.eGet Then
            ' Cleared first, so a missing file or a missing key yields "".
            rTemplateFile = ""
            If Not File.Exists(strFileSetting) Then
            Else
                Dim strr As New StreamReader(strFileSetting, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strBuf = strr.ReadLine
                        If strBuf <> "" Then
                            sIdx = InStr(strBuf, ":")
                            If sIdx > 0 Then
                                strFIELD = Mid(strBuf, 1, sIdx)
                                strVAL = Mid(strBuf, sIdx + 1)
                                If UCase(strVAL) = "TRUE" Then
                                    bolFieldEnabled = True
                                Else
                                    bolFieldEnabled = False
                                End If
                                dblVAL = pIn2Number(strVAL)
                                Select Case strFIELD
                                    Case "FILE_NAME_TEMPLATE:"
                                        rTemplateFile = strVAL
                                End Select
                            End If
                        End If
                    Loop Until strBuf Is Nothing
                    strr.Close()
                    iRet = eRetCode.ok
                Catch e As Exception
                    strMsg = "pGetSaveSettingTemplateFile.Get.で処理エラーがありました."
                    strMsg &= vbCrLf & " " & e.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
                End Try
            End If
        Else
            If File.Exists(strFileSetting) Then
                Try
                    File.Delete(strFileSetting)
                Catch e As Exception

                End Try
                If File.Exists(strFileSetting) Then
                    Return iRet
                End If
            End If
            Dim strw As New StreamWriter(strFileSetting, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("FILE_NAME_TEMPLATE:" & rTemplateFile.Trim)
                strw.Close()
                iRet = eRetCode.ok
            Catch e As Exception
                strMsg = "pGetSaveSettingTemplateFile.Save.で処理エラーがありました."
                strMsg &= vbCrLf & " " & e.Message
                strMsg &= vbCrLf & "のエラーがありました."
                System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
            End Try
        End If
        Return iRet
    End Function
    ''' <summary>
    ''' Stores one value, the logo file path, under the key "FILE_LOG:" in its own file, using the
    ''' same delete-then-write and reset-then-read pattern.
    ''' </summary>
    Public Function pGetSaveSettingFileLogo(bolGet As basComm.eGetSave, ByRef strInOutFileLogo As String) As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim strFolder As String = pGetSettingFolder()
        Dim strFileSetting As String
        Dim strBuf As String
        Dim sIdx As Integer = 0
        Dim strFIELD As String
        Dim strVAL As String = ""
        Dim dblVAL As Double = 0
        Dim strMsg As String = ""
        Dim bolFieldEnabled As Boolean = False
        strFileSetting = pAdd_PathFile(strFolder, mSETTING_BENRY & "_FileLogo.ini")
        If bolGet = eGetSave.eGet Then
            ' Cleared first, so a missing file or a missing key yields "".
            strInOutFileLogo = ""
            If Not File.Exists(strFileSetting) Then
            Else
                Dim strr As New StreamReader(strFileSetting, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strBuf = strr.ReadLine
                        If strBuf <> "" Then
                            sIdx = InStr(strBuf, ":")
                            If sIdx > 0 Then
                                strFIELD = Mid(strBuf, 1, sIdx)
                                strVAL = Mid(strBuf, sIdx + 1)
                                If UCase(strVAL) = "TRUE" Then
                                    bolFieldEnabled = True
                                Else
                                    bolFieldEnabled = False
                                End If
                                dblVAL = pIn2Number(strVAL)
                                Select Case strFIELD
                                    Case "FILE_LOG:"
                                        strInOutFileLogo = strVAL
                                End Select
                            End If
                        End If
                    Loop Until strBuf Is Nothing
                    strr.Close()
                    iRet = eRetCode.ok
                Catch e As Exception
                    strMsg = "pGetSaveSettingFileLogo.Get.で処理エラーがありました."
                    strMsg &= vbCrLf & " " & e.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
                End Try
            End If
        Else
            If File.Exists(strFileSetting) Then
                Try
                    File.Delete(strFileSetting)
                Catch e As Exception

                End Try
                If File.Exists(strFileSetting) Then
                    Return iRet
                End If
            End If
            Dim strw As New StreamWriter(strFileSetting, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("FILE_LOG:" & strInOutFileLogo.Trim)
                strw.Close()
                iRet = eRetCode.ok
            Catch e As Exception
                strMsg = "pGetSaveSettingFileLogo.Save.で処理エラーがありました."
                strMsg &= vbCrLf & " " & e.Message
                strMsg &= vbCrLf & "のエラーがありました."
                System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
            End Try
        End If
        Return iRet
    End Function
    '''■■■ ページレイアウト（ヘッダー/フッター）■■■
    '-----------------
    Public Structure pinfSettingLayout
        Dim sgnHeader As Single
        Dim sgnFooter As Single
        Dim sgnTop As Single
        Dim sgnUnder As Single
        Dim sgnLeft As Single
        Dim sgnRight As Single
        Dim bolPaperA4 As Boolean
        Dim bolChange As Boolean
        '  見出し
        Dim strTopL As String
        Dim strTopC As String
        Dim strTopR As String
        '  フッター
        Dim strLowL As String
        Dim strLowC As String
        Dim strLowR As String
        Dim strPageFormat As String
        Dim strFileLogo As String
        Dim intLogoPar As Integer
    End Structure
    Public Const pMSG_作成日 As String = "作成日:"
    Public Const pMSG_変更日 As String = "変更日:"
    Public Const pMSG_TEXT_BOX As String = "TextBox"
    Public Const pMSG_COMBO_BOX As String = "ComboBox"
    Public Const pMSG_PAGE_FORMAT_CURR As String = "?"
    Public Const pMSG_PAGE_FORMAT_TOTAL As String = "? / ?"
    Public Const pMSG_NON As String = "<設定なし>(空白)"
    Public Const pMSG_COMPANY_NAME As String = "文字 : 設定.会社名"
    Public Const pMSG_COMPANY_LOGO As String = "図形 : 会社ロゴ"
    Public Const pMSG_USER_NAME As String = "文字 : 設定.ユーザー名"
    Public Const pMSG_SHEET_NAME As String = "文字 : シート名"
    Public Const pMSG_FILE_NAME As String = "文字 : ファイル名"
    Public Const pMSG_PAGENO As String = "文字 : ページ番号"
    Public Const pMSG_CREATE_DATE As String = "文字 : 作成日"
    Public Const pMSG_UPDATE_DATE As String = "文字 : 作成日/変更日"
    Public Const pMSG_SIGNATURE As String = "文字 : 署名"
    Public Const pMSG_CONDIDENTIAL As String = "文字 : (Confidential)"
    Public Const pMSG_社外秘 As String = "文字 : [社外秘(公開不可)]"
    ''' <summary>
    ''' Loads or saves page margins, the A4 flag, the six header/footer slot labels, the page-number
    ''' format and the logo scale percentage. bolChange and strFileLogo are neither read nor written
    ''' here.
    ''' </summary>
    Public Function pGetSaveSettingLayout(bolGet As basComm.eGetSave, ByRef rPs As pinfSettingLayout) As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim strFolder As String = pGetSettingFolder()
        Dim strFileSetting As String
        Dim strBuf As String
        Dim sIdx As Integer = 0
        Dim strFIELD As String
        Dim strVAL As String = ""
        Dim dblVAL As Double = 0
        Dim strMsg As String = ""
        Dim bolFieldEnabled As Boolean = False
        strFileSetting = pAdd_PathFile(strFolder, mSETTING_BENRY & "_SettingPint.ini")
        If bolGet = eGetSave.eGet Then
            ' For TOP and UNDER, the fallback used for zero or negative values below (1.0) differs
            ' from these initial values. "TOP:0" in the file gives 1.0, while a file with no TOP
            ' line gives 2.0.
            rPs.sgnHeader = 0.8
            rPs.sgnFooter = 0.5
            rPs.sgnTop = 2.0
            rPs.sgnUnder = 1.5
            rPs.sgnLeft = 0.5
            rPs.sgnRight = 0.5
            rPs.bolPaperA4 = False
            rPs.strTopL = ""
            rPs.strTopC = ""
            rPs.strTopR = ""
            rPs.strLowL = ""
            rPs.strLowC = ""
            rPs.strLowR = ""
            rPs.strPageFormat = ""
            rPs.intLogoPar = 100
            If Not File.Exists(strFileSetting) Then
            Else
                Dim strr As New StreamReader(strFileSetting, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strBuf = strr.ReadLine
                        If strBuf <> "" Then
                            sIdx = InStr(strBuf, ":")
                            If sIdx > 0 Then
                                strFIELD = Mid(strBuf, 1, sIdx)
                                strVAL = Mid(strBuf, sIdx + 1)
                                If UCase(strVAL) = "TRUE" Then
                                    bolFieldEnabled = True
                                Else
                                    bolFieldEnabled = False
                                End If
                                dblVAL = pIn2Number(strVAL)
                                Select Case strFIELD
                                    Case "HEADER:"
                                        If dblVAL <= 0 Then dblVAL = 0.8
                                        rPs.sgnHeader = dblVAL
                                    ' The key is spelled "FOTTER:" in both the reader and the
                                    ' writer. Changing only one side would silently drop the
                                    ' footer margin.
                                    Case "FOTTER:"
                                        If dblVAL <= 0 Then dblVAL = 0.5
                                        rPs.sgnFooter = dblVAL
                                    Case "TOP:"
                                        If dblVAL <= 0 Then dblVAL = 1.0
                                        rPs.sgnTop = dblVAL
                                    Case "UNDER:"
                                        If dblVAL <= 0 Then dblVAL = 1.0
                                        rPs.sgnUnder = dblVAL
                                    Case "LEFT:"
                                        If dblVAL <= 0 Then dblVAL = 0.5
                                        rPs.sgnLeft = dblVAL
                                    Case "RIGHT:"
                                        If dblVAL <= 0 Then dblVAL = 0.5
                                        rPs.sgnRight = dblVAL
                                    Case "PAPER_A4:"
                                        ' Saved through Boolean.ToString as "True" or "False".
                                        ' UCase makes "True" match, and any other text gives
                                        ' False.
                                        rPs.bolPaperA4 = bolFieldEnabled
                                    ' Each slot stores the display label chosen for it (one of the
                                    ' pMSG_ constants) or free text. pGetSelectString resolves it
                                    ' later.
                                    Case "TOP_LEFT:"
                                        rPs.strTopL = strVAL
                                    Case "TOP_CENTER:"
                                        rPs.strTopC = strVAL
                                    Case "TOP_RIGHT:"
                                        rPs.strTopR = strVAL
                                    Case "LOW_LEFT:"
                                        rPs.strLowL = strVAL
                                    Case "LOW_CENTER:"
                                        rPs.strLowC = strVAL
                                    Case "LOW_RIGHT:"
                                        rPs.strLowR = strVAL
                                    Case "PAGE_FORMAT:"
                                        ' An empty value keeps the default "". The exact value "?"
                                        ' later selects a current-page-only number.
                                        If strVAL.Length = 0 Then
                                        Else
                                            rPs.strPageFormat = strVAL
                                        End If
                                    Case "LOGO_PAR:"
                                        ' 0 becomes 100. Assigning the Double to the Integer field
                                        ' rounds it, so 75.4 is stored as 75.
                                        If dblVAL = 0 Then dblVAL = 100
                                        rPs.intLogoPar = dblVAL
                                End Select
                            End If
                        End If
                    Loop Until strBuf Is Nothing
                    strr.Close()
                    iRet = eRetCode.ok
                Catch e As Exception
                    ' Unlike the other readers, this one also closes the reader before showing the
                    ' message.
                    strr.Close()
                    strMsg = "pGetSaveSettingLayout.Get.で処理エラーがありました."
                    strMsg &= vbCrLf & " " & e.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
                End Try
            End If
        Else
            If File.Exists(strFileSetting) Then
                Try
                    File.Delete(strFileSetting)
                Catch e As Exception

                End Try
                If File.Exists(strFileSetting) Then
                    Return iRet
                End If
            End If
            Dim strw As New StreamWriter(strFileSetting, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                strw.WriteLine("------------------------------------------------------")
                strw.WriteLine("HEADER:" & rPs.sgnHeader.ToString)
                strw.WriteLine("FOTTER:" & rPs.sgnFooter.ToString)
                strw.WriteLine("TOP:" & rPs.sgnTop.ToString)
                strw.WriteLine("UNDER:" & rPs.sgnUnder.ToString)
                strw.WriteLine("LEFT:" & rPs.sgnLeft.ToString)
                strw.WriteLine("RIGHT:" & rPs.sgnRight.ToString)
                strw.WriteLine("PAPER_A4:" & rPs.bolPaperA4.ToString)
                strw.WriteLine("TOP_LEFT:" & rPs.strTopL.Trim)
                strw.WriteLine("TOP_CENTER:" & rPs.strTopC.Trim)
                strw.WriteLine("TOP_RIGHT:" & rPs.strTopR.Trim)
                strw.WriteLine("LOW_LEFT:" & rPs.strLowL.Trim)
                strw.WriteLine("LOW_CENTER:" & rPs.strLowC.Trim)
                strw.WriteLine("LOW_RIGHT:" & rPs.strLowR.Trim)
                ' An empty page format is still written, and the reader then skips it because it
                ' is empty.
                strw.WriteLine("PAGE_FORMAT:" & rPs.strPageFormat.Trim)
                strw.WriteLine("LOGO_PAR:" & rPs.intLogoPar.ToString)
                strw.Close()
                iRet = eRetCode.ok
            Catch e As Exception
                strMsg = "pGetSaveSettingLayout.Save.で処理エラーがありました."
                strMsg &= vbCrLf & " " & e.Message
                strMsg &= vbCrLf & "のエラーがありました."
                System.Windows.Forms.MessageBox.Show(
                    strMsg,
                    "確認",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Warning)
            End Try
        End If
        Return iRet
    End Function
    ''' <summary>
    ''' Builds the full path of LoadSheetSetting.ini in the settings folder through
    ''' pAdd_PathFileNet. It neither checks for nor creates the file.
    ''' </summary>
    Public Function pGetFileFull2LoadSheetSetting() As String
        Dim strPath As String = pGetSettingFolder()
        Dim strBuf As String
        strBuf = pAdd_PathFileNet(strPath, "LoadSheetSetting.ini")
        Return strBuf
    End Function
    Public Function pGetSettingFolder() As String
        Dim strP As String
        ' All settings files of this module live in one folder, \Galratec\solriZo under the
        ' AppData path.
        strP = pGetPath2AppData() & "\Galratec\" & mSETTING_BENRY
        ' CreateDirectory does nothing when the folder already exists, so every caller gets an
        ' existing folder before opening a reader or writer in it.
        System.IO.Directory.CreateDirectory(strP)
        Return strP
    End Function
    ''' <summary>
    ''' Maps a slot label to the text Excel should print. &amp;F, &amp;A, &amp;P and &amp;N are
    ''' Excel header codes for file name, sheet name, page number and page count. Text that matches
    ''' no label, including free text, comes back unchanged and prints as typed. Because the stored
    ''' layout holds label strings, renaming a label makes older saved values fall through and print
    ''' literally.
    ''' </summary>
    Public Function pGetSelectString(strIn As String, strPageFormat As String) As String
        Dim strOut As String = strIn
        ' The date and time come from the clock when the function is called, so a header shows
        ' when it was applied, not when it was printed.
        Dim sDateFull As String = Format(Now, "yyyy/MM/dd HH:mm")
        Dim sDate As String = Format(Now, "yyyy/MM/dd")
        Try
            Select Case strIn
                Case pMSG_COMPANY_NAME
                    ' 設定.会社名
                    strOut = piSt.strCompanyName
                Case pMSG_USER_NAME
                    ' 設定.ユーザー名
                    strOut = piSt.strUserName
                Case pMSG_CREATE_DATE
                    ' 文字 : 作成日
                    strOut = pMSG_作成日 & sDateFull
                Case pMSG_UPDATE_DATE
                    ' 作成日/変更日
                    strOut = pMSG_作成日 & sDateFull & vbLf & pMSG_変更日 & sDate & "   " & "(1)"
                Case pMSG_SIGNATURE
                    ' 署名
                    strOut = piSt.strFooter
                Case pMSG_CONDIDENTIAL
                    ' (Confidential)
                    strOut = "(Confidential)"
                Case pMSG_社外秘
                    ' (社外秘)
                    strOut = "[社外秘(公開不可)]"
                ' strOut is left equal to the label itself, so pExlSheetHeaderFooterString can
                ' recognise it and insert a picture instead of text.
                Case pMSG_COMPANY_LOGO
                    ' 会社ロゴ
                Case pMSG_FILE_NAME
                    ' ファイル名
                    strOut = "FileName:&F"
                Case pMSG_SHEET_NAME
                    ' シート名
                    strOut = "&A"
                Case pMSG_PAGENO
                    ' ページ 番号
                    If strPageFormat = pMSG_PAGE_FORMAT_CURR.Trim Then
                        strOut = "&P"
                    Else
                        strOut = "&P / &N"
                    End If
                ' The explicit blank label yields "", which clears that section.
                Case pMSG_NON
                    ' <設定なし>(空白)
                    strOut = ""
                Case Else
            End Select
        Catch ex As Exception
        End Try
        Return strOut
    End Function
    ''' <summary>
    ''' ■ Excel：EＸCEL：シート：Header Footerの設定
    ''' </summary>
    ''' <param name="objSh"></param>
    Public Function pExlSheetHeaderFooterString(objSh As Excel.Worksheet,
                                                infInp As basBenry.pinfSettingLayout,
                                                Optional ByRef rMsgErr As String = "") As eRetCode
        ' Each of the six slots is resolved through pGetSelectString. An empty result clears the
        ' section, the logo label loads infInp.strFileLogo as a section picture, and anything else
        ' becomes text with a font code. Margins and the A4 flag in infInp are not applied here.
        ' On an exception, sections already set stay set and later ones are untouched; the message
        ' goes to rMsgErr and failed is returned.
        Dim iRet As eRetCode = eRetCode.failed
        ' A local record that holds only the resolved slot strings.
        Dim rPs As New pinfSettingLayout
        Dim objA As Excel.Application = Globals.ThisAddIn.Application
        Dim objG As Excel.Graphic = Nothing
        Dim strFont As String = piSt.strFontName
        Dim strFontW As String = piSt.strFontBold
        Dim sgnH As Single = 0.0
        Dim sgnF As Single = 0.0
        ' "/" is floating division, so a stored 50 gives 0.5 and 100 gives 1.0.
        Dim sgnLogoPar As Single = infInp.intLogoPar / 100
        ' Falls back to the same font as the defaults, and to the style "標準", when the shared
        ' settings are empty.
        If strFont.Length = 0 Then
            strFont = "ＭＳ Ｐゴシック"
        End If
        If strFontW.Length = 0 Then
            strFontW = "標準"
        End If
        ' intLogoPar 0 would give a scale of 0, so it is treated as 100%.
        If sgnLogoPar = 0 Then
            sgnLogoPar = 1
        End If
        ' Builds the "font,style" part of Excel's &"font,style" code. With the defaults, a slot
        ' text "ABC" becomes &"ＭＳ Ｐゴシック,標準"ABC.
        strFont = strFont & "," & strFontW
        rPs.strTopL = pGetSelectString(infInp.strTopL, infInp.strPageFormat)
        rPs.strTopC = pGetSelectString(infInp.strTopC, infInp.strPageFormat)
        rPs.strTopR = pGetSelectString(infInp.strTopR, infInp.strPageFormat)
        rPs.strLowL = pGetSelectString(infInp.strLowL, infInp.strPageFormat)
        rPs.strLowC = pGetSelectString(infInp.strLowC, infInp.strPageFormat)
        rPs.strLowR = pGetSelectString(infInp.strLowR, infInp.strPageFormat)
        Try
            With objSh.PageSetup
                ' The gap between the header and the top of the body, in points. For example,
                ' TopMargin 72 and HeaderMargin 36 give -36, which is flipped to 36. Every logo
                ' below, in headers and footers alike, is capped by this sgnH.
                sgnH = .HeaderMargin - .TopMargin
                If sgnH <= 0.0 Then sgnH = sgnH * -1
                sgnF = .FooterMargin - .BottomMargin
                If sgnF <= 0.0 Then sgnF = sgnF * -1
                '  上	 .LeftHeader		.CenterHeader	.RightHeader
                '  下	 .LeftFooter		.CenterFooter	.RightFooter
                If rPs.strTopL.Length = 0 Then
                    .LeftHeader = ""
                ElseIf rPs.strTopL = pMSG_COMPANY_LOGO Then
                    ' Setting Filename loads the image into this section's picture, and the "&G"
                    ' code in the section text makes Excel print it.
                    objG = objSh.PageSetup.LeftHeaderPicture
                    objG.Filename = infInp.strFileLogo
                    .LeftHeader = "&G" ' 図の名前を入れる。 NAME: &G
                    ' A factor below 1 shrinks the picture, e.g. 40 points at 50% becomes 20. At
                    ' 100% or above the picture is never enlarged. Its height is only capped to
                    ' the gap sgnH.
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    ' The quote marks around the font part are required by Excel's font code.
                    ' Without them, the font name would be printed as text.
                    .LeftHeader = "&" & """" & strFont & """" & rPs.strTopL.Trim
                End If
                If rPs.strTopC.Length = 0 Then
                    .CenterHeader = ""
                ElseIf rPs.strTopC = pMSG_COMPANY_LOGO Then
                    objG = objSh.PageSetup.CenterHeaderPicture
                    objG.Filename = infInp.strFileLogo
                    ' Only the centre header picture has its right crop reset to 0 before scaling.
                    objG.CropRight = 0
                    .CenterHeader = "&G" ' 図の名前を入れる。 NAME: &G
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    .CenterHeader = "&" & """" & strFont & """" & rPs.strTopC.Trim
                End If
                If rPs.strTopR.Length = 0 Then
                    .RightHeader = ""
                ElseIf rPs.strTopR = pMSG_COMPANY_LOGO Then
                    objG = objSh.PageSetup.RightHeaderPicture
                    objG.Filename = infInp.strFileLogo
                    .RightHeader = "&G" ' 図の名前を入れる。 NAME: &G
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    .RightHeader = "&" & """" & strFont & """" & rPs.strTopR.Trim
                End If
                If rPs.strLowL.Length = 0 Then
                    .LeftFooter = ""
                ElseIf rPs.strLowL = pMSG_COMPANY_LOGO Then
                    ' Footer logos use the same percentage scaling, and the same cap by the header
                    ' gap sgnH, as the header logos.
                    objG = objSh.PageSetup.LeftFooterPicture
                    objG.Filename = infInp.strFileLogo
                    .LeftFooter = "&G" ' 図の名前を入れる。 NAME: &G
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    .LeftFooter = "&" & """" & strFont & """" & rPs.strLowL.Trim
                End If
                If rPs.strLowC.Length = 0 Then
                    .CenterFooter = ""
                ElseIf rPs.strLowC = pMSG_COMPANY_LOGO Then
                    objG = objSh.PageSetup.CenterFooterPicture
                    objG.Filename = infInp.strFileLogo
                    .CenterFooter = "&G" ' 図の名前を入れる。 NAME: &G
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    .CenterFooter = "&" & """" & strFont & """" & rPs.strLowC.Trim
                End If
                If rPs.strLowR.Length = 0 Then
                    .RightFooter = ""
                ElseIf rPs.strLowR = pMSG_COMPANY_LOGO Then
                    objG = objSh.PageSetup.RightFooterPicture
                    objG.Filename = infInp.strFileLogo
                    .RightFooter = "&G" ' 図の名前を入れる。 NAME: &G
                    If sgnLogoPar < 1.0 Then
                        objG.Height = objG.Height * sgnLogoPar
                    Else
                        If sgnH < objG.Height Then
                            objG.Height = sgnH
                        End If
                    End If
                Else
                    .RightFooter = "&" & """" & strFont & """" & rPs.strLowR.Trim
                End If
            End With
            ' Setting PrintCommunication to True makes Excel send the pending page-setup changes
            ' to the printer driver.
            objA.PrintCommunication = True
            iRet = eRetCode.ok
        Catch ex As Exception
            ' Only the exception message is returned to the caller. No message box is shown,
            ' unlike the settings functions.
            rMsgErr = ex.Message
        End Try
        Return iRet
    End Function
End Module
