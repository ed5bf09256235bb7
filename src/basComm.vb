Imports System.DirectoryServices
Imports System.Globalization

Module basComm

    '共通モジュール: 戻り値, 数値/文字列変換, PC・ユーザー情報, ライセンス(ドメイン)チェック

    Public Enum eRetCode
        ok = 0
        failed = 1
    End Enum

    ''' <summary>
    ''' Direction for pGetSaveFormSetting: eGet reads the saved position into the form, and eSave
    ''' writes the form's position to the file.
    ''' </summary>
    Public Enum eGetSave
        eGet = 0
        eSave = 1
    End Enum

    Public pRetVal As eRetCode = eRetCode.ok

    ''' <summary>画面の幅と高さ(ピクセル)</summary>
    Public Structure pinfWH
        Dim w As Integer
        Dim h As Integer
    End Structure

    ''' <summary>
    ''' 使用できないドメイン. このドメインのPCではリボンのメニューを使用できない.
    ''' </summary>
    Private Const mNG_DOMAIN As String = "TOA"

    '------------------------------------------------------------------------------
    'F文字列を数値にする
    '引数　: [objIn] 数値の文字列 (現在のカルチャ. Single.ToString の書式)
    '戻り値: 数値. 数値でなければ 0
    '------------------------------------------------------------------------------
    Public Function pIn2Number(ByVal objIn As Object) As Double
        Dim dblOut As Double = 0
        ' Nothing and DBNull become "" through pIn2String, which fails to parse and gives 0. Float
        ' allows surrounding spaces, a sign, a decimal point and an exponent, and AllowThousands
        ' adds group separators, all read in the current culture: under en-US " 1,234.5 " gives
        ' 1234.5, while under de-DE "1,5" gives 1.5.
        If Not Double.TryParse(pIn2String(objIn, False, "", False), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, dblOut) Then
            dblOut = 0
        End If
        Return dblOut
    End Function

    '------------------------------------------------------------------------------
    'F値を文字列にする
    '引数　: [objIn] 値  [strDefault] Nothing/DBNull の時の文字列
    '戻り値: 文字列
    '------------------------------------------------------------------------------
    Public Function pIn2String(ByVal objIn As Object, ByVal bolTrim As Boolean, ByVal strDefault As String, ByVal bolUpper As Boolean) As String
        If objIn Is Nothing OrElse IsDBNull(objIn) Then
            Return strDefault
        End If
        Return objIn.ToString
    End Function

    ''' <summary>アドインのバージョン (例 1.0.0.0)</summary>
    Public Function pGetAppVersion(ByVal bolFullVersion As Boolean) As String
        Return GetType(basComm).Assembly.GetName().Version.ToString
    End Function

    ''' <summary>アドインのアセンブリ名</summary>
    Public Function pGetAppExeName() As String
        Return GetType(basComm).Assembly.GetName().Name
    End Function

    Public Function pGetUserName() As String
        Return Environment.UserName
    End Function

    Public Function pGetComputerName() As String
        Return Environment.MachineName
    End Function

    '------------------------------------------------------------------------------
    'Fディレクトリからユーザーの表示名を取得する
    '引数　: [strLdapPath] 検索するディレクトリ. "" はこのPCのドメイン
    '戻り値: 表示名. ディレクトリが応答しない時は ""
    '------------------------------------------------------------------------------
    Public Function pGetUserNameFullJP(ByVal strLdapPath As String) As String
        Try
            Using objSearcher As New DirectorySearcher(New DirectoryEntry(strLdapPath))
                ' Matches person objects whose sAMAccountName equals the logged-on account name
                ' from pGetUserName; only displayName is loaded.
                objSearcher.Filter = "(&(objectCategory=person)(sAMAccountName=" & pGetUserName() & "))"
                objSearcher.PropertiesToLoad.Add("displayName")
                Dim objResult As SearchResult = objSearcher.FindOne()
                ' FindOne returns Nothing when nothing matches, and a user without a display name
                ' has an empty value list; both cases fall through to "".
                If objResult IsNot Nothing AndAlso objResult.Properties("displayName").Count > 0 Then
                    Return objResult.Properties("displayName")(0).ToString
                End If
            End Using
        Catch ex As Exception
        End Try
        ' Also reached when the directory cannot be bound or queried, because the Catch above
        ' swallows every exception.
        Return ""
    End Function

    '------------------------------------------------------------------------------
    'F使用できないドメイン(TOA)のPCか
    '引数　: [bolShowMessage] True = 使用できない事をメッセージで知らせる
    '戻り値: True = 使用できない
    '------------------------------------------------------------------------------
    Public Function pNGDomainTOA(ByVal bolShowMessage As Boolean) As Boolean
        ' A domain that differs from mNG_DOMAIN returns False with no message; a match in any
        ' letter case falls through and counts as blocked.
        If String.Compare(Environment.UserDomainName, mNG_DOMAIN, True) <> 0 Then
            Return False
        End If
        MsgBox("このPC(ドメイン " & Environment.UserDomainName & ")では使用できません.", MsgBoxStyle.Exclamation, "確認")
        Return True
    End Function

    Public Function pGetPrimaryScreenWH() As pinfWH
        Dim inf As New pinfWH
        ' Bounds covers the whole primary monitor in pixels, taskbar included; other monitors are
        ' not considered.
        inf.w = Screen.PrimaryScreen.Bounds.Width
        inf.h = Screen.PrimaryScreen.Bounds.Height
        Return inf
    End Function

    ''' <summary>英字 (A-Z, a-z) の1文字か</summary>
    Public Function pChkAlphabet(ByVal strIn As String) As Boolean
        ' The pattern is a single character class, so "" or a longer string such as "ab" gives
        ' False.
        Return strIn Like "[A-Za-z]"
    End Function

    ''' <summary>文字列を指定の文字コードのバイトにして Base64 にする</summary>
    Public Function pBase64Encord(ByVal strIn As String, ByVal strEncoding As String) As String
        ' GetEncoding throws for an unknown encoding name. With an ASCII-compatible encoding,
        ' "ABC" gives the bytes 65 66 67 and the result "QUJD".
        Return Convert.ToBase64String(System.Text.Encoding.GetEncoding(strEncoding).GetBytes(strIn))
    End Function

    ''' <summary>ファイル名に使えない文字 \ / : * ? " &lt; &gt; | を "_" にする</summary>
    Public Function pReplaceInvalidCharA(ByVal strIn As String) As String
        Dim strOut As String = strIn
        ' A doubled quote in the literal is one character, so the loop replaces nine characters;
        ' e.g. "a:b?c" becomes "a_b_c".
        For Each chrNG As Char In "\/:*?""<>|"
            strOut = strOut.Replace(chrNG, "_"c)
        Next
        Return strOut
    End Function

End Module
