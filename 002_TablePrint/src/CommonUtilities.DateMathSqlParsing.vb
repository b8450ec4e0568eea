' Date arithmetic on YYYYMMDD integers, date/string conversions, text cleanup for XML element
' names and phone numbers, and light SQL text parsing. Most date helpers turn an integer into text
' with at日付リテラル or atCnvStrDate, work on a DateTime, and then pack the result back into an integer
' through ToString and atCInt. The billing helpers build on one another: at入金予定日計算 and at請求締日計算
' both call at月初日月末日取得 to find a month's last day. The SQL helpers find keywords by searching the
' raw text. AtSQL_トークン抽出 splits a SELECT into its select, from and where parts. AtSQL_削除SQL文作成
' uses that split and the single-table test in AtSQL_更新可能SQL判断 to turn a SELECT into a DELETE, and
' AtSQLテーブル名称置換 rebuilds a statement around AtSQLTableNameCut.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices    '<-Struct構造体使用の時必要
Imports System.IO              'テキストファイル操作

Partial Public Class CommonUtilities


#Region "考案プログラム "

    ''' <summary>
    ''' Threshold for closing days: a closing day of 28 or more is read as "end of month" by
    ''' at請求締日計算, so 28, 29, 30 and 31 all give the real last day of the month.
    ''' </summary>
    Public Const cAt締め月末判断 As Integer = 28

#Region "各種日付計算"

    ''' <summary>
    ''' 年計算
    ''' </summary>
    ''' <param name="YYYYMMDD"></param>
    ''' <param name="p年数"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at年計算(ByVal YYYYMMDD As Integer, ByVal p年数 As Integer) As Integer
        Dim dt As DateTime
        dt = DateTime.Parse(at日付リテラル(YYYYMMDD))
        ' AddYears keeps the month and day and falls back to the 28th when the target year has no
        ' February 29, so 20240229 plus 1 year gives 20250228.
        dt = dt.AddYears(p年数)
        Return atCInt(dt.ToString("yyyyMMdd"))
    End Function

    ''' <summary>
    ''' 日数差分
    ''' </summary>
    ''' <param name="FrmYYYYMMDD"></param>
    ''' <param name="ToYYYYMMDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at日数差計算(ByVal FrmYYYYMMDD As Integer, ByVal ToYYYYMMDD As Integer) As Long
        Dim YmdFrm As DateTime
        Dim YmdTo As DateTime
        YmdFrm = DateTime.Parse(at日付リテラル(FrmYYYYMMDD))
        YmdTo = DateTime.Parse(at日付リテラル(ToYYYYMMDD))
        ' DateDiff with DateInterval.Day gives To minus From in whole days, so the result is
        ' negative when To is earlier; 20240228 to 20240301 gives 2.
        Return DateDiff(DateInterval.Day, YmdFrm, YmdTo)
    End Function

    ''' <summary>
    ''' 月数差分
    ''' </summary>
    ''' <param name="FrmYYYYMMDD"></param>
    ''' <param name="ToYYYYMMDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at月数差計算(ByVal FrmYYYYMMDD As Integer, ByVal ToYYYYMMDD As Integer) As Long
        Dim YmdFrm As DateTime
        Dim YmdTo As DateTime
        YmdFrm = DateTime.Parse(at日付リテラル(FrmYYYYMMDD))
        YmdTo = DateTime.Parse(at日付リテラル(ToYYYYMMDD))
        ' DateInterval.Month counts month boundaries crossed and ignores the day, so 20240131 to
        ' 20240201 gives 1 even though only one day passed.
        Return DateDiff(DateInterval.Month, YmdFrm, YmdTo)
    End Function

    ''' <summary>
    ''' 年数差分
    ''' </summary>
    ''' <param name="FrmYYYYMMDD"></param>
    ''' <param name="ToYYYYMMDD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at年数差計算(ByVal FrmYYYYMMDD As Integer, ByVal ToYYYYMMDD As Integer) As Long
        Dim YmdFrm As DateTime
        Dim YmdTo As DateTime
        YmdFrm = DateTime.Parse(at日付リテラル(FrmYYYYMMDD))
        YmdTo = DateTime.Parse(at日付リテラル(ToYYYYMMDD))

        ' DateInterval.Year counts year boundaries only, so 20231231 to 20240101 gives 1, while
        ' 20240101 to 20241231 gives 0.
        Return DateDiff(DateInterval.Year, YmdFrm, YmdTo)
    End Function

    ''' <summary>
    ''' 請求月度YYYYMMの月初日、月末日を取得
    ''' </summary>
    ''' <param name="Getudo"></param>
    ''' <param name="Mode">0:初日取得  1:末日取得</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at月初日月末日取得(ByVal Getudo As Integer, ByVal Mode As Integer) As Integer
        Dim d1 As Object, d2 As Object, pDate As Object
        Dim Ret As Integer

        If Mode = 0 Then
            ' The input is treated as a full YYYYMMDD value: dividing by 100 drops the day, and
            ' adding 1 sets day 01, so 20240315 becomes 20240301.
            Ret = Int(Getudo / 100) * 100 + 1       '初日算出の場合
        Else

            ' The first of the month is moved forward one month and then back one day, which lands
            ' on the last day whatever the month length: 20240210 gives 20240301 minus one day,
            ' which is 20240229.
            pDate = atCnvStrDate(Int(Getudo / 100) * 100 + 1, True)
            d1 = DateAdd("m", 1, pDate)
            d2 = DateAdd("d", -1, d1)

            ' The date parts are packed back into a YYYYMMDD integer as year*10000 + month*100 +
            ' day.
            Ret = Year(d2) * 10000 + Month(d2) * 100 + DateAndTime.Day(d2)

        End If
        Return Ret
    End Function


    ''' <summary>
    ''' 入金予定日計算
    ''' </summary>
    ''' <param name="p入金サイト">入金サイト</param>
    ''' <param name="p請求日">請求日</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at入金予定日計算(ByVal p入金サイト As Integer, ByVal p請求日 As Integer) As Integer
        Dim ret As Integer
        Dim ud As Integer       '月数
        Dim nichi As Integer    '日
        Dim sDay As Integer     '開始日
        ' The site value packs a month count and a day as months*100 + day, so 131 means one month
        ' later on day 31, and 25 means the same month on day 25.
        ud = Int(p入金サイト / 100)
        nichi = p入金サイト Mod 100

        sDay = 0
        ret = at月計算(p請求日, ud)
        ' Only a day of 31 is read as "month end" and replaced with the real last day of the
        ' target month. Any other day is used exactly as given. For example, if at月計算 gives
        ' 20240215 and the site is 131, the month-end lookup gives 20240229, so the day becomes
        ' 29.
        If nichi = 31 Then
            sDay = at月初日月末日取得(ret, 1)
            nichi = sDay Mod 100
        End If

        ' The day part of the shifted date is replaced with the chosen day, so a shifted date of
        ' 20240415 with day 10 gives 20240410.
        ret = Int(ret / 100) * 100 + nichi

        Return ret

    End Function

    ''' <summary>
    ''' 請求締日計算
    ''' </summary>
    ''' <param name="p請求月度">請求月度</param>
    ''' <param name="p締日">締日</param>
    ''' <returns>締日</returns>
    ''' <remarks></remarks>
    Public Function at請求締日計算(ByVal p請求月度 As Integer, ByVal p締日 As Integer) As Integer

        ' Below the threshold, the closing day simply replaces the day part: 20240210 with a
        ' closing day of 25 gives 20240225.
        If p締日 < cAt締め月末判断 Then
            at請求締日計算 = Int(p請求月度 / 100) * 100 + p締日
        Else
            ' At or above the threshold, the real month end is used, so a closing day of 30 for
            ' 20240210 gives 20240229 rather than a date that does not exist.
            at請求締日計算 = at月初日月末日取得(p請求月度, 1)
        End If

    End Function
#End Region

#Region "日付をstringに変換"


    ''' <summary>
    ''' 日付型を連続文字(YYYYMMDDHHMMSS)に変換
    ''' </summary>
    ''' <param name="pdt">日付型</param>
    ''' <returns>YYYYMMDDHHMMSS</returns>
    ''' <remarks></remarks>
    Public Function at日付型_YYYYMMDDHHMMSS(ByVal pdt As DateTime) As String

        ' HH is the 24-hour clock, so 15:04:05 on 2024-03-15 gives "20240315150405".
        Return pdt.ToString("yyyyMMddHHmmss")

    End Function

    ''' <summary>
    ''' 年月日を抽出
    ''' </summary>
    ''' <param name="pdt">日付型</param>
    ''' <returns>YYYYMMDD</returns>
    ''' <remarks></remarks>
    Public Function at日付型_YYYYMMDD(ByVal pdt As DateTime) As Integer

        ' Only the date portion is kept and returned as an integer, so any time of day on
        ' 2024-03-15 gives 20240315.
        Return atCInt(pdt.ToString("yyyyMMdd"))

    End Function

    ''' <summary>
    ''' 時分秒を抽出
    ''' </summary>
    ''' <param name="pdt">日付型</param>
    ''' <returns>HHMMSS</returns>
    ''' <remarks></remarks>
    Public Function at日付型_HHMMSS(ByVal pdt As DateTime) As Integer

        ' Returned as an integer, so a leading zero is lost: 09:30:05 gives 93005, and callers
        ' must left-pad to six digits before splitting it again, as the integer overload of
        ' atDataTimeStrMake does.
        Return atCInt(pdt.ToString("HHmmss"))
    End Function

    ''' <summary>
    ''' 日付連続文字(YYYYMMDDHHMMSS)を日付文字に変換
    ''' </summary>
    ''' <param name="p連続文字">連続文字</param>
    ''' <returns>日付文字型</returns>
    ''' <remarks></remarks>
    Public Function at日付型_連続文字to日付文字(ByVal p連続文字 As String) As String

        Dim wk As String = ""

        p連続文字 = p連続文字.Trim

        ' Only the length is checked after trimming; the characters themselves are not checked to
        ' be digits. On a wrong length, an error box is shown and an empty string is returned, so
        ' callers must handle "".
        If p連続文字.Length <> 14 Then
            MessageBox.Show("日付連続文字(YYYYMMDDHHMMSS)の桁数が不正です。" _
                    & vbCrLf & vbCrLf _
                    & vbCrLf & "文字列=" + p連続文字, "日付変換", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End If

        '年
        wk = wk & p連続文字.Substring(0, 4) & "/"

        '月
        wk = wk & p連続文字.Substring(4, 2) & "/"

        '日
        wk = wk & p連続文字.Substring(6, 2) & " "

        '時
        wk = wk & p連続文字.Substring(8, 2) & ":"

        '分
        wk = wk & p連続文字.Substring(10, 2) & ":"

        '秒
        wk = wk & p連続文字.Substring(12, 2)

        ' For example, "20240315093005" becomes "2024/03/15 09:30:05".
        Return wk

    End Function
#End Region

    ''' <summary>
    ''' 現在に指定秒の誤差を足した日付を返す。
    ''' </summary>
    ''' <param name="p秒">指定秒</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function atDateTime_秒計算(ByVal p秒 As Integer) As DateTime
        Dim wspan As TimeSpan
        Dim wsec As Integer
        Dim wDate As DateTime

        ' The sign is handled separately from the size so that a negative value subtracts its
        ' magnitude from the current local time; -90 gives a time 90 seconds earlier.
        wsec = Math.Abs(p秒)
        wspan = New TimeSpan(0, 0, 0, wsec)

        If p秒 >= 0 Then
            wDate = DateTime.Now + wspan
        Else
            wDate = DateTime.Now - wspan
        End If

        Return wDate
    End Function

    ''' <summary>
    ''' UNIX時刻 ==> 日付型に変換
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly StartTime As DateTime '基点となる時刻

    ''' <summary>
    ''' 日付型 ==> UNIXタイム（クラスメソッド）
    ''' </summary>
    ''' <param name="dateTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AtToUnixTime(ByVal dateTime As DateTime) As Long
        ' The value is converted to UTC first, so the seconds counted from StartTime do not depend
        ' on the machine's time zone. CLng rounds the fractional seconds to a whole number rather
        ' than truncating them.
        dateTime = dateTime.ToUniversalTime
        Return CLng(dateTime.Subtract(StartTime).TotalSeconds)
    End Function

    ''' <summary>
    ''' UNIXタイム ==> データ型
    ''' </summary>
    ''' <param name="unixTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function atFromUnixTime(ByVal unixTime As Long) As DateTime
        Dim dh As New DateTime(1970, 1, 1)

        ' The epoch has DateTimeKind.Unspecified, which ToLocalTime treats as UTC, so the seconds
        ' are counted from 1970-01-01 UTC and the result is shifted to the local time zone.
        Return dh.AddSeconds(unixTime).ToLocalTime
    End Function

    ''' <summary>
    ''' 文字から日付型変換
    ''' </summary>
    ''' <param name="pYear"></param>
    ''' <param name="pMonth"></param>
    ''' <param name="pDay"></param>
    ''' <param name="pHour"></param>
    ''' <param name="pMinute"></param>
    ''' <param name="pSecond"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function atDataTimeStrMake(ByVal pYear As String, _
                                    ByVal pMonth As String, _
                                    ByVal pDay As String, _
                                    Optional ByVal pHour As String = "00", _
                                    Optional ByVal pMinute As String = "00", _
                                    Optional ByVal pSecond As String = "00" _
                                    ) As DateTime

        Dim fmt As String = ""
        Dim Ret As DateTime

        ' Each part is prefixed with zeros and cut by atStrRight to four characters for the year
        ' and two for every other part. This builds a fixed "yyyy/MM/dd HH:mm:ss" string for
        ' DateTime.Parse, which throws if the parts do not form a real date.
        pYear = atStrRight("0000" + pYear.Trim, 4)
        pMonth = atStrRight("0000" + pMonth.Trim, 2)
        pDay = atStrRight("0000" + pDay.Trim, 2)

        pHour = atStrRight("0000" + pHour.Trim, 2)
        pMinute = atStrRight("0000" + pMinute.Trim, 2)
        pSecond = atStrRight("0000" + pSecond.Trim, 2)


        fmt = pYear + "/" + pMonth + "/" + pDay _
                    + " " + pHour + ":" + pMinute + ":" + pSecond
        Ret = DateTime.Parse(fmt)

        Return Ret

    End Function

    ''' <summary>
    ''' 日付型に変換
    ''' </summary>
    ''' <param name="pYYYYMMDD">年月日</param>
    ''' <param name="pHHMMDD">時分秒</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function atDataTimeStrMake(ByVal pYYYYMMDD As Integer, Optional ByVal pHHMMDD As Integer = 0) As DateTime

        Dim fmt As String = ""
        Dim ymd As String = ""
        Dim hms As String = ""
        Dim Ret As DateTime

        ymd = ""
        hms = ""
        ' Dates outside 18000101 to 21000101 are not parsed; 1800/01/01 00:00:00 is returned
        ' instead, so out-of-range input, including the default 0, gives that fixed date rather
        ' than an exception.
        If pYYYYMMDD < 18000101 Or pYYYYMMDD > 21000101 Then
            Return DateTime.Parse("1800/01/01" + " " + "00:00:00")
        End If

        ymd = pYYYYMMDD.ToString
        ' The time is left-padded to six digits so that a value such as 93005 becomes "093005" and
        ' is split as 09:30:05; the default 0 gives midnight.
        hms = atStrRight("0000000" + pHHMMDD.ToString, 6)

        ' The year is taken from characters 0 to 3, the month from 4 to 5 and the day from 6 to 7
        ' of the eight-digit date. An impossible date such as 20240230 still makes DateTime.Parse
        ' throw.
        fmt = atStrMid(ymd, 0, 4) + "/" + atStrMid(ymd, 4, 2) + "/" + atStrMid(ymd, 6, 2) _
                    + " " + atStrMid(hms, 0, 2) + ":" + atStrMid(hms, 2, 2) + ":" + atStrMid(hms, 4, 2)
        Ret = DateTime.Parse(fmt)

        Return Ret

    End Function

    ''' <summary>
    ''' 時間差を計算する
    ''' </summary>
    ''' <param name="pTime1">時間(これから)</param>
    ''' <param name="pTime2">時間(過去)</param>
    ''' <returns>1:時間１が時間２より後にある  0:時間１と時間2が同じ 
    '''     -1 :時間１が時間２より先にある</returns>
    ''' <remarks></remarks>
    Public Function TimeDiff(ByVal pTime1 As DateTime, ByVal pTime2 As DateTime, _
                             Optional ByVal p誤差 As Integer = 0, _
                             Optional ByRef pDiff As Long = 0) As Integer
        Dim Dif As Long
        '規定値
        TimeDiff = 9

        Try
            ' DateDiff(Second, pTime2, pTime1) gives pTime1 minus pTime2 in seconds, and that
            ' value is also handed back through ByRef pDiff before any comparison.
            Dif = DateDiff(DateInterval.Second, pTime2, pTime1)
            pDiff = Dif
            ' A difference within the tolerance counts as equal. With pTime1 = 10:00:05 and pTime2
            ' = 10:00:00, a tolerance of 3 returns 1, and a tolerance of 5 returns 0.
            If Math.Abs(Dif) <= p誤差 Then
                Return 0
            End If
            If Dif > 0 Then
                Return 1
            End If

            Return -1

        Catch ex As Exception
            MessageBox.Show("時間差計算エラー (TimeDiff)" _
                                        & vbCrLf + vbCrLf _
                                        & ex.Message _
                                        , "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After the error box, the result is 0, the same value as "equal", so callers cannot
            ' tell a failure from a match by the return value alone.
            Return 0

        End Try

    End Function

#End Region

#Region "XML要素文字調整"

    Public Function atReplace空白(ByVal SourceStr As String, Optional ByVal p置換文字 As String = "_") As String
        ' Full-width spaces are replaced first and half-width spaces second; both become p置換文字,
        ' which defaults to an underscore.
        SourceStr = atReplaceChar(SourceStr, "　", p置換文字)            '全角スペースをアンスコに変換
        Return atReplaceChar(SourceStr, " ", p置換文字)           '半角スペースをアンスコに変換

    End Function


    Public Function atXML要素調整(ByVal SourceStr As String) As String
        SourceStr = SourceStr.Trim

        ' The width conversions run before the first-character test, so a leading full-width digit
        ' such as "１" is first turned into "1" and is then caught by the test below.
        SourceStr = atConvert半角カナto全角(SourceStr)          '半角カナ to 全角カナ変換
        SourceStr = atConvert全角英数字to半角(SourceStr)        '全角英数字 to 半角英数字変換

        ' If the first character is a digit or one of the listed symbols, an underscore is added
        ' in front. For example, "123 ABC" becomes "_123 ABC" here and then "_123_ABC" after the
        ' space replacement.
        If Regex.IsMatch(SourceStr, "^[0-9&<>~'`\.\-\^\(\)\?\$\\\+\*\|\[\]\{\}]") Then
            SourceStr = "_" + SourceStr
        End If

        SourceStr = atReplaceChar(SourceStr, "　", "_")            '全角スペースをアンスコに変換
        Return atReplaceChar(SourceStr, " ", "_")           '半角スペースをアンスコに変換

    End Function

    ''' <summary>
    ''' 半角カナを全角カナに変換
    ''' </summary>
    ''' <param name="Src">元文字列</param>
    ''' <returns></returns>
    ''' <remarks>半角カナを全角カナに変換</remarks>
    Public Function atConvert半角カナto全角(ByVal Src As String) As String
        ' The range U+FF61 to U+FF9F covers half-width katakana and half-width punctuation.
        ' Matching whole runs hands each base character to StrConv together with any sound mark
        ' that follows it, in one call, and leaves other text untouched.
        Return Regex.Replace(Src, "[\uFF61-\uFF9F]+", _
        New MatchEvaluator(AddressOf ToFullWidthKana))

    End Function

    Private Function ToFullWidthKana(ByVal e As Match) As String
        Return StrConv(e.Value, VbStrConv.Wide)
    End Function

    ''' <summary>
    ''' 全角英数字を半角英数字に変換
    ''' </summary>
    ''' <param name="Src">元文字列</param>
    ''' <returns></returns>
    ''' <remarks>全角英数字を半角英数字に変換</remarks>
    Public Function atConvert全角英数字to半角(ByVal Src As String) As String
        ' The class covers full-width digits, Latin letters, colon, comma, hyphen-minus and the
        ' ideographic space, so a full-width space is narrowed here as well; other full-width
        ' symbols are kept.
        Return Regex.Replace(Src, "[０-９Ａ-Ｚａ-ｚ：，－　]+", _
        New MatchEvaluator(AddressOf ToHalfWidthAlnum))

    End Function

    Private Function ToHalfWidthAlnum(ByVal e As Match) As String
        Return StrConv(e.Value, VbStrConv.Narrow)
    End Function
#End Region

    ''' <summary>
    ''' 電話番号検索用変換
    ''' </summary>
    ''' <param name="pOrgTEL">検索元データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function at電話番号検索用変換(ByVal pOrgTEL As String) As String
        pOrgTEL = pOrgTEL.Trim()
        ' Hyphens, underscores, parentheses and both widths of space are removed, so "(012)
        ' 345-6789" becomes "0123456789" as a search key.
        pOrgTEL = atReplaceLS(pOrgTEL, "-", "")
        pOrgTEL = atReplaceLS(pOrgTEL, "_", "")
        pOrgTEL = atReplaceLS(pOrgTEL, "(", "")
        pOrgTEL = atReplaceLS(pOrgTEL, ")", "")
        pOrgTEL = atReplaceLS(pOrgTEL, " ", "")
        pOrgTEL = atReplaceLS(pOrgTEL, "　", "")
        Return pOrgTEL
    End Function

#Region "ＳＱＬ解析"


    ''' <summary>
    ''' テーブル名をＳＱＬ文より抽出
    ''' </summary>
    ''' <param name="SQL">SQL文</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AtSQL_テーブル名抽出(ByVal SQL As String) As String

        ' ステートメントよりテーブル名を抽出
        Dim Ret As String = ""
        Dim Ptr As Integer
        Dim FromPtr As Integer
        Dim uSQL As String
        Dim Leng As Integer
        Dim wk As String

        ' The keyword is searched for in an upper-cased copy, while characters are read from the
        ' original SQL, so the table name keeps its original case.
        uSQL = UCase(SQL)

        Leng = Len(SQL)

        ' InStr is 1-based and returns 0 when "FROM" is not found, which skips straight to the
        ' empty result. Only the first occurrence anywhere in the text is used.
        FromPtr = InStr(uSQL, "FROM")

        If FromPtr >= 1 Then
            Ptr = FromPtr + 4
            ' Blanks, tabs, CR and LF after FROM are skipped. Mid returns "" past the end, and the
            ' Ptr > Leng test stops the loop there.
            Do Until Mid(SQL, Ptr, 1) <> " " _
                    And Mid(SQL, Ptr, 1) <> vbTab _
                    And Mid(SQL, Ptr, 1) <> vbCr _
                    And Mid(SQL, Ptr, 1) <> vbLf _
                    Or Ptr > Leng
                Ptr = Ptr + 1
            Loop

            wk = ""
            ' The name ends at the next blank, tab, comma, CR, LF or the end of the text, so only
            ' the first table of a list is taken, and its surrounding square brackets are then
            ' removed: "select * from [Orders], B" gives "Orders".
            Do Until Mid(SQL, Ptr, 1) = " " _
                    Or Mid(SQL, Ptr, 1) = vbTab _
                    Or Mid(SQL, Ptr, 1) = "," _
                    Or Mid(SQL, Ptr, 1) = vbCr _
                    Or Mid(SQL, Ptr, 1) = vbLf _
                    Or Ptr > Leng
                wk = wk + Mid(SQL, Ptr, 1)
                Ptr = Ptr + 1
            Loop

            '-------------------------
            Return atテーブル名から両端のカギ確固を取る(Trim(wk))
        End If

        Return Ret

    End Function

    ''' <summary>
    ''' テーブル名の角括弧[..]の削除
    ''' </summary>
    ''' <param name="pTableName">テーブル名</param>
    ''' <returns>削除後のテーブル名</returns>
    ''' <remarks></remarks>
    Public Function atテーブル名から両端のカギ確固を取る(ByVal pTableName As String) As String

        pTableName = pTableName.Trim

        ' Brackets are stripped only when the name starts with "["; a name without a leading
        ' bracket is returned trimmed but otherwise unchanged.
        If atStrLeft(pTableName, 1) = "[" Then
            pTableName = atStrLeftIsDell(pTableName, "[")
            Return atStrRightIsDell(pTableName, "]")
        Else
            Return pTableName
        End If


    End Function

    ''' <summary>
    ''' SQL文先頭のトークンコード取出
    ''' </summary>
    ''' <param name="SQL">SQL文</param>
    ''' <param name="SelectTV"></param>
    ''' <param name="FromTV"></param>
    ''' <param name="WhereTV"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AtSQL_トークン抽出(ByVal SQL As String, ByRef SelectTV As String, ByRef FromTV As String, ByRef WhereTV As String) As Integer

        Dim Ptr As Integer
        Dim FromPtr As Integer
        Dim WherePtr As Integer
        Dim ConnectPtr As Integer
        Dim StartPtr As Integer
        Dim GroupPtr As Integer
        Dim OrderPtr As Integer
        Dim ForPtr As Integer
        Dim FromEnd As Integer
        Dim YouketsuEnd As Integer
        Dim uSQL As String

        '規定値設定
        Ptr = 0
        FromPtr = 0
        WherePtr = 0
        ConnectPtr = 0
        StartPtr = 0
        GroupPtr = 0
        OrderPtr = 0
        ForPtr = 0
        FromEnd = 0
        YouketsuEnd = 0

        SelectTV = ""
        FromTV = ""
        WhereTV = ""
        ' The statement is run through AtSQL_SQL文取出 and then AtSQL_CommentCut before any search,
        ' so keyword positions refer to that processed text, not to the SQL that was passed in.
        uSQL = Trim(AtSQL_CommentCut(AtSQL_SQL文取出(SQL)))

        ' InStr with compare mode 1 is a text, case-insensitive search. Each keyword must be
        ' written with a space before and after it, and only its first occurrence is used.
        Ptr = InStr(1, uSQL, "Select ", 1)
        FromPtr = InStr(1, uSQL, " From ", 1)
        WherePtr = InStr(1, uSQL, " Where ", 1)
        ConnectPtr = InStr(1, uSQL, " Connect ", 1)
        StartPtr = InStr(1, uSQL, " Start ", 1)
        GroupPtr = InStr(1, uSQL, " Group ", 1)
        OrderPtr = InStr(1, uSQL, " Order ", 1)
        ForPtr = InStr(1, uSQL, " for ", 1)
        ' FromEnd becomes the earliest of the WHERE, CONNECT, START, GROUP, ORDER and FOR
        ' positions, or the full length if none of them is present, so the FROM part stops at
        ' whichever clause comes first.
        FromEnd = Len(uSQL)
        If WherePtr <> 0 And FromEnd > WherePtr Then FromEnd = WherePtr
        If ConnectPtr <> 0 And FromEnd > ConnectPtr Then FromEnd = ConnectPtr
        If StartPtr <> 0 And FromEnd > StartPtr Then FromEnd = StartPtr
        If GroupPtr <> 0 And FromEnd > GroupPtr Then FromEnd = GroupPtr
        If OrderPtr <> 0 And FromEnd > OrderPtr Then FromEnd = OrderPtr
        If ForPtr <> 0 And FromEnd > ForPtr Then FromEnd = ForPtr

        ' This end mark is worked out the same way but without WHERE, so the where part runs up to
        ' the first GROUP, ORDER, CONNECT, START or FOR clause.
        YouketsuEnd = Len(uSQL)           '共通
        If ConnectPtr <> 0 And YouketsuEnd > ConnectPtr Then YouketsuEnd = ConnectPtr
        If StartPtr <> 0 And YouketsuEnd > StartPtr Then YouketsuEnd = StartPtr
        If GroupPtr <> 0 And YouketsuEnd > GroupPtr Then YouketsuEnd = GroupPtr
        If OrderPtr <> 0 And YouketsuEnd > OrderPtr Then YouketsuEnd = OrderPtr
        If ForPtr <> 0 And YouketsuEnd > ForPtr Then YouketsuEnd = ForPtr

        ' Both SELECT and FROM are required; without either one, all three outputs stay empty and
        ' 0 is returned.
        If Ptr = 0 Or FromPtr = 0 Then
            SelectTV = ""
            FromTV = ""
            WhereTV = ""
            Return 0
        End If

        ' Ptr + 6 is the space right after "Select", and FromPtr is the space before "From", so
        ' the slice holds just the select list: "Select * From T1 Where a=1 Order by a" gives "*".
        SelectTV = Trim(Mid(uSQL, Ptr + 6, FromPtr - (Ptr + 6)))
        ' FromPtr + 5 is the space after "From", and the slice ends at FromEnd inclusive; after
        ' trimming, the example above gives "T1".
        FromTV = Trim(Mid(uSQL, FromPtr + 5, FromEnd - (FromPtr + 5) + 1))
        If WherePtr = 0 Then
            WhereTV = ""
        Else
            ' WherePtr + 6 is the space after "Where", so the example above gives "a=1", with the
            ' ORDER BY clause left out.
            WhereTV = Trim(Mid(uSQL, WherePtr + 6, YouketsuEnd - (WherePtr + 6) + 1))
        End If

        Return 1

    End Function

    '                       From項とTableName項の間に半角スペース１個
    ''' <summary>
    '''           SQL文からテーブル名とwhere文を切り離し<br/>
    '''              (from文　tablename別名) (where文) と半角１個で区切る
    ''' </summary>
    ''' <param name="pSQL">SQL文</param>
    ''' <param name="pFrom"></param>
    ''' <param name="pTableName">テーブル名称切断用</param>
    ''' <param name="pWhere">where文</param>
    ''' <remarks></remarks>
    Public Sub AtSQLTableNameCut(ByVal pSQL As String, _
                                 ByRef pFrom As String, ByRef pTableName As String, ByRef pWhere As String)
        Dim idx As Integer
        Dim idx2 As Integer
        Dim i As Integer

        idx2 = 0
        '規定値作成
        pSQL = pSQL.Replace(vbTab, " ")
        pSQL = pSQL.Replace(vbCrLf, " ")
        pFrom = ""
        pTableName = ""
        pWhere = ""


        ' The search is 0-based and case-insensitive through ToUpper, and needs a space on both
        ' sides of FROM. Without a match, all three outputs stay empty.
        idx = pSQL.ToUpper.IndexOf(" FROM ", 0)
        If idx < 0 Then
            Exit Sub
        End If

        ' pFrom keeps everything up to and including the FROM keyword, for example "delete from"
        ' from "delete from Orders where id=1".
        pFrom = pSQL.Substring(0, idx + 5).Trim()   'Deleteコマンドの時使用  From @
        '-------------------
        'tableName Where部分をきりわけ
        '切り離し方法　　SQL文先頭から  Whereの前のスペースからテーブル名が
        '入っているか考える
        Dim spaceFlg As Boolean = False

        ' The scan starts on the space right after FROM, which sets the flag, and stops at the
        ' next space. That second space ends the table name, which is why exactly one space must
        ' follow FROM; with two spaces the name comes out empty.
        For i = idx + 5 To pSQL.Length - 1
            If pSQL.Substring(i, 1) <> " " Then
                Continue For
            End If
            If spaceFlg = False Then
                spaceFlg = True
                Continue For
            End If

            idx2 = i
            Exit For
        Next


        ' idx2 can only stay 0 when no ending space is found, because the scan always starts past
        ' position 0. In that case everything after FROM is the table name and there is no where
        ' part.
        If idx2 = 0 Then
            pTableName = pSQL.Substring(idx + 5, pSQL.Length - (idx + 5)).Trim()
            pWhere = ""
        Else
            pTableName = pSQL.Substring(idx + 5, idx2 - (idx + 5)).Trim()
            pWhere = pSQL.Substring(idx2, pSQL.Length - idx2).Trim()
        End If


    End Sub
#End Region

#Region "SQL文をexeParamにセットする為の加工"

    Public Function AtSQLテーブル名称置換(ByVal pSQL As String, ByVal pNewTableName As String) As String
        Dim wFrom As String = ""
        Dim wTable As String = ""
        Dim wWhere As String = ""
        Dim wSQL As String

        '元のテーブル名と共にセパレートする
        AtSQLTableNameCut(pSQL, wFrom, wTable, wWhere)

        ' With no FROM found, the SQL is returned unchanged. Otherwise the text is rebuilt as FROM
        ' part, new name and rest, so "select * from A where x=1" with "B" gives "select * from B
        ' where x=1".
        If wFrom <> "" Then
            wSQL = wFrom + " " + pNewTableName + " " + wWhere
        Else
            wSQL = pSQL
        End If

        Return wSQL
    End Function


    Public Function AtSQLCutOrderby(ByVal pWhere As String) As String
        Dim idx As Integer
        pWhere = pWhere.Replace(vbTab, " ")
        pWhere = pWhere.Replace(vbCrLf, " ")

        ' The search is case-insensitive, and only the first "ORDER " is used; everything before
        ' it is returned, including any trailing space, so "id=1 order by id" gives "id=1 ".
        idx = pWhere.ToUpper.IndexOf("ORDER ", 0)
        If idx < 0 Then
            Return pWhere
        End If
        ' A string that starts with ORDER has no condition left, so an empty string is returned.
        If idx = 0 Then
            Return ""
        End If

        Return pWhere.Substring(0, idx)

    End Function


    ''' <summary>
    ''' select文の整理<br/>
    ''' 　select構文の時には<br/>
    ''' 　select events.eventid,eventname__alias,statusname alias from events,status<br/>
    ''' ------ ↓<br/>
    ''' 　select events.eventid,eventname,statusname from events,status<br/>
    ''' </summary>
    ''' <param name="pSrcSQL">select文</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SQLFormatCut(ByVal pSrcSQL As String) As String

        Dim idx As Integer
        Dim idx2 As Integer

        pSrcSQL = atReplaceCRLF(pSrcSQL)
        ' Everything before " from " is the select part, and everything from " from " onward is
        ' kept as-is for the rebuilt statement.
        idx = atIndexOfLS(pSrcSQL, " from ")
        If idx < 0 Then
            Return pSrcSQL
        End If
        Dim selKomoku As String = atStrLeft(pSrcSQL, idx)
        Dim selKihon As String

        selKihon = atStrLeftDell(pSrcSQL, idx)
        idx2 = atIndexOfLS(pSrcSQL, "select ")
        If idx2 < 0 Then
            Return pSrcSQL
        End If


        Dim fromKomokuStr As String
        '項目句を値で分割
        Dim selKomokuAry() As String = Split(atStrLeftDell(selKomoku, idx2 + 6 + 1), ",")  'select削除
        Dim selKomokuIdx As Integer

        '「__」以降を削除
        For selKomokuIdx = 0 To selKomokuAry.Length - 1
            ' Each column is cut at its last "__", so "eventname__alias" becomes "eventname";
            ' columns without "__" are kept as they are.
            idx2 = selKomokuAry(selKomokuIdx).LastIndexOf("__")
            If idx2 >= 0 Then
                selKomokuAry(selKomokuIdx) = atStrLeft(selKomokuAry(selKomokuIdx), idx2)
            End If

        Next

        fromKomokuStr = "select "
        Dim kIdx As Integer
        '分解したデータを再度連結
        For kIdx = 0 To selKomokuAry.Length - 1
            If kIdx > 0 Then fromKomokuStr = fromKomokuStr + ","
            fromKomokuStr = fromKomokuStr + selKomokuAry(kIdx)
        Next

        ' The columns are joined again with commas and put back in front of the unchanged from
        ' part.
        Return fromKomokuStr + " " + selKihon

    End Function
#End Region

#Region "updateコマンド"

    ''' <summary>
    ''' SELECTSQL文を渡すと<br/>
    ''' デリートコマンドの文字列を返す
    ''' </summary>
    ''' <param name="selectSQL">SELECTコマンド文字列<br/>
    '''  例:     select * from times </param>
    ''' <param name="dbType">DBの種類<br/>
    '''         "ACCESS":Ｍicrosoft Access<br/>
    '''         "SQLSERVER":Ｍicrosoft SQL Server</param>
    ''' <returns>delete文字列<br/>
    '''  例:      delete from times</returns>
    ''' <remarks></remarks>
    Public Function AtSQL_削除SQL文作成(ByVal selectSQL As String, Optional ByVal dbType As String = "ACCESS") As String

        Dim selectTV As String = ""
        Dim FromTV As String = ""
        Dim WhereTV As String = ""
        Dim retStrings() As String = New String(30) {}
        Dim wkwhere As String = ""
        Dim retstring As String

        Dim Check As Integer = 0
        Dim FujoSQL As String = ""

        Dim Ret As Integer

        ' The SELECT is split first; if it has no SELECT or FROM, no DELETE is built.
        Check = AtSQL_トークン抽出(selectSQL, selectTV, FromTV, WhereTV)
        If Check = 0 Then
            Return ""
        End If

        ' Only a "select *" over a single table passes this test, so joined or column-limited
        ' queries give an empty result.
        Ret = AtSQL_更新可能SQL判断(selectSQL, FujoSQL)


        '------------------------------------------------------
        If Ret = 0 Then
            Return ""
        End If

        '-----------------------------
        If Trim(WhereTV) <> "" Then
            ' The where part stops before GROUP, ORDER and similar clauses, so "select * from
            ' times where id=3 order by id" gives "delete from times where id=3".
            wkwhere = " where " + WhereTV
        Else
            wkwhere = " "
        End If

        retstring = "delete from " + FromTV + wkwhere
        Return retstring
    End Function


    ''' <summary>
    ''' into構文があるかを判断<br/>
    '''       返すデータは「1」の時、あり、0の時、なし
    ''' </summary>
    ''' <param name="SQL"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AtSQL_IntoSQL判断(ByVal SQL As String) As Integer
        Dim idx As Integer = 0
        ' The SQL is upper-cased before the search, so " into " in any case, with a space on each
        ' side, counts as present.
        idx = atIndexOfLS(SQL.ToUpper(), " INTO ")
        If idx >= 0 Then        'into句ある
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' SELECTで始まるSQL文
    ''' </summary>
    ''' <param name="SQL"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AtSQL_SelectSQL判断(ByVal SQL As String) As Integer
        Dim idx As Integer = 0

        ' Only a match at position 0 of the trimmed text counts, so "SELECT " must be the first
        ' word.
        idx = atIndexOfLS(SQL.Trim(), "SELECT ")

        If idx = 0 Then
            Return 1
        End If

        Return 0

    End Function


    ''' <summary>
    ''' 　update文が作れるかを判断する<br/>
    '''   単一テーブル、つまり、カーソル更新ができるSQL文を判断（戻り  0:出来ない　1:出来る）<br/>
    '''      単一テーブルＳＱＬ文ならば、お string x更新不可理由に「」を返す<br/>
    '''      update出来ないならば、その理由を返す。
    ''' </summary>
    ''' <param name="SQL">検討するＳＱＬ文</param>
    ''' <param name="x更新不可理由">戻される要素  対象となる単一テーブルの場合、空白<br/>　変更出来ない理由</param>
    '''    <returns>The return value: <b>1</b> - 対象となる単一テーブル、<b>0</b> - それ以外 </returns>
    ''' <remarks></remarks>
    Public Function AtSQL_更新可能SQL判断(ByRef SQL As String, ByRef x更新不可理由 As String) As Integer
        Dim selectTV As String = ""
        Dim FromTV As String = ""
        Dim WhereTV As String = ""
        Dim Ret As Integer = 0
        '-----------------------------------
        Dim SQLkArray(30) As String

        Dim wSql As String

        ' The comments are removed before the split, so a commented-out clause does not affect the
        ' test; the SQL passed ByRef is not changed here.
        wSql = Trim(AtSQL_CommentCut(SQL))
        Ret = AtSQL_トークン抽出(wSql, selectTV, FromTV, WhereTV)

        ' The select list must be exactly "*". A failed split leaves it empty, so a non-SELECT
        ' statement is also rejected with this reason.
        If selectTV <> "*" Then
            x更新不可理由 = "「 Select * 」でない。全てのフィールドを抽出していないＳＱＬ文は、更新対象にならない。"
            Return 0
        End If

        ' The FROM part is split on commas into SQLkArray, and anything other than exactly one
        ' part is treated as joined tables.
        Ret = AtSQL_Csvカンマ分解(FromTV, SQLkArray)
        If Ret <> 1 Then
            x更新不可理由 = "単独のテーブルでない。表が結合されている。"
            Return 0

        End If
        ''---------------------

        Return 1

    End Function

    ''' <summary>
    ''' UPDATE構文文字列変更不可判定<br/>
    '''           構文を渡すと変更不可能なＳＱＬ文の場合「変更」変更不可能な文の場合「更新不可」を返す
    ''' </summary>
    ''' <param name="SQL">検討すべきＳＱＬ文</param>
    ''' <param name="x更新可能理由">有効文字列なし</param>
    '''   <returns>int<br/>         変更可「1」  変更不可「0」</returns>
    ''' <remarks>
    ''' </remarks>

    Public Function AtSQL_変更不可SQL文判断(ByRef SQL As String, ByRef x更新可能理由 As String) As Integer

        Dim Ret As Integer = 0
        Dim selectStr As String
        Dim into文 As Integer
        Dim select文 As Integer

        x更新可能理由 = ""
        ''------------

        selectStr = Trim(AtSQL_CommentCut(AtSQL_SQL文取出(SQL)))
        ' The search is a case-insensitive InStr; the statement is accepted only when "Select " is
        ' at position 1 of the processed text and no " into " appears.
        select文 = InStr(1, selectStr, "Select ", 1)

        into文 = InStr(1, selectStr, " into ", 1)

        If select文 = 0 Then
            Ret = 0
        Else
            If into文 > 0 Then     'into文の存在で、変更不可
                Ret = 0
            Else

                If select文 = 1 Then
                    Ret = 1
                Else
                    Ret = 0
                End If
            End If
        End If

        Return Ret

    End Function

    ''' <summary>
    ''' SQL文危険判定
    ''' </summary>
    ''' <param name="SQL"></param>
    ''' <param name="x更新可能理由">削除を含むＳＱＬ文の場合、戻り文字列に理由文を返す</param>
    ''' <returns>
    ''' SelectＳＱＬ文       0:危険では無い<br/>
    ''' Insert,Delete等に一致 1:一致 または \ ; を含む<br/>
    ''' String変数リテラルを含む <br/>
    '''                        SELECT Name FROM Customer WHERE Login = '' OR Login IS NOT NULL; DELETE FROM Customer; --'<br/>
    '''  文字型入力Stringを前に追記<br/>
    '''  or リテラルの不安全<br/>
    ''' 危険<br/>
    '''                       select * from customers where [Ｈ・Ｎｏ] ='1111'<br/>
    ''' 非危険<br/>
    '''                        select * from customers where [Ｈ・Ｎｏ] = '1 or 1 = 1--;'<br/>
    '''   リテラル除去<br/>
    '''                        select * from customers where [Ｈ・Ｎｏ] = ''<br/>
    '''                        select * from customers where [Ｈ・Ｎｏ] = ' '<br/>
    '''                        select * from customers where [Ｈ・Ｎｏ] = 'c'<br/>
    '''                        select * from customers where [Ｈ・Ｎｏ] = 'dc'<br/>
    ''' </returns>
    ''' <remarks></remarks>
    Public Function AtSQL_SQL文危険判定(ByVal SQL As String, ByRef x更新可能理由 As String) As Integer
        Dim Insert As Boolean
        Dim Delete As Boolean
        Dim Update As Boolean
        Dim ySen As Boolean
        Dim Rtn As Integer

        ' The work is forwarded to the seven-argument overload of the same name. The Insert,
        ' Delete, Update and ySen flags and Rtn are locals that are dropped after the call, so
        ' only the integer result and the reason string reach the caller.
        Return AtSQL_SQL文危険判定(SQL, Rtn, Insert, Delete, Update, ySen, x更新可能理由)


    End Function

#End Region


End Class
