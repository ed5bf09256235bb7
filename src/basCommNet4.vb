''' <summary>
''' Supplies two standalone helpers with no shared state: a blocking wait done in 10 ms slices, and
''' URL decoding that falls back to the original text if decoding throws.
''' </summary>
Module basCommNet4

    'ネットモジュール
    'Ver1.0.0  2023/07/04  初版
    'DllImport使わないバージョン。.Net４で使用します。

    '-- ver1.の部分はプラットフォームを変更ならド頭の0を1にする
    '   {追加}点になったらversionの１つ目を＋１する。
    '　 {変更}点になったらversionの２つ目を＋１する。


    '-------------------------------------------------------------------------------
    'Mココにこのモジュールで必要な[Declare文],[クラス外定義]＆[module間共通変数]を書く
    '-------------------------------------------------------------------------------

    '<<pメソッドは此処から>>
    '------------------------------------------------------------------------------
    'F指定ミリ秒スリープさせる(10mSec単位)
    '引数　: [mSec] X   1=1mSec
    '戻り値: [無し]
    '備考　: スレッドを[Sleep]させるとタイマーの停止を発動させる。
    '------------------------------------------------------------------------------
    Public Sub pSleepDoEvents(ByVal mSec As Long)
        Dim mesp As Long
        ' The wait is rounded up to whole 10 ms steps, so 25 gives mesp 0, 10, 20: three sleeps,
        ' about 30 ms. A value of 0 or less skips the loop and returns at once.
        For mesp = 0 To mSec - 1 Step 10
            Threading.Thread.Sleep(10)
        Next mesp
    End Sub

    '------------------------------------------------------------------------------
    'Fプロトコルデコード
    '引数　:
    'strIn　   :URLデコード対象文字列
    '戻り値:URLデコードされた文字列
    '備考　:
    '------------------------------------------------------------------------------
    Function pURLDecode(ByVal strIn As String) As String

        ' Pre-setting the result means a decoding exception returns strIn unchanged.
        pURLDecode = strIn              'この辺の下駄はかないとだめ
        Try
            ' %XX escapes and '+' become characters, so "a%20b+c" becomes "a b c".
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception
        End Try

    End Function


End Module
