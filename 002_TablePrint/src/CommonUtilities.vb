' Converts, cuts, splits, searches and checks strings, and turns flags and numbers into text and
' back. Every helper in the deletion and extraction regions wraps its work in Try and returns the
' input or an empty string on any exception instead of throwing. Many of them ignore case by
' upper-casing both sides before IndexOf. Several functions only call others: atReplaceRS calls
' atReplaceLS, OneBool and IntBool pick a direction by argument type, and the Web and Lan
' functions combine atCutString with atEscape変換SQL or atSQLInj_number. One shared Random feeds
' both Rand_Next and atRandomString.
Option Strict Off
Option Explicit On
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class CommonUtilities

    ''' <summary>
    ''' Code page passed to Encoding.GetEncoding in IsOnlyHankaku, where Shift_JIS gives half-width
    ''' characters one byte and full-width ones two.
    ''' </summary>
    Public Const cEnc_Shift_Jis = 932       'Shift_JIS コードページ

#Region "数値の数字にする"

    ''' <summary>
    ''' Walks pStr left to right, copying digits and the first "-" and "." wherever they appear. It
    ''' stops at any other character or at a repeated sign: "1,234.5.6" gives "1234.5", "12a34"
    ''' gives "12" and "" gives "". A Nothing argument raises NullReferenceException because there
    ''' is no Try.
    ''' </summary>
    Public Function at前数字のみ取り出し(ByVal pStr As String) As String

        '---------------------------------------------------------------------------
        'Function    :   数値の数字にする
        '
        'Parameter   :   ARG1    ByVal  pStr As String   ：変換するStr文字列
        '
        'Remark      :   数字の後の文字を取り除く（-1234---67 >>> -1234）
        '
        '---------------------------------------------------------------------------
        Dim WrkStr As String = ""   '(Out)前から取り出した数字
        Dim WrkOneStr As String = ""    '単独文字を格納
        ' Each flag lets its sign through once, and the sign need not lead, so "12-3" stays
        ' "12-3".
        Dim WrkM符号フラグ As Boolean = False '複数の-を判別する為のフラグ
        Dim WrkT符号フラグ As Boolean = False '複数の.を判別する為のフラグ

        WrkOneStr = ""
        WrkM符号フラグ = False
        WrkT符号フラグ = False

        For i As Integer = 0 To pStr.Length - 1
            WrkOneStr = pStr.Substring(i, 1)
            Select Case WrkOneStr
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"  '数字
                    WrkStr = WrkStr & WrkOneStr
                Case "-"    'マイナス
                    If WrkM符号フラグ = False Then
                        WrkStr = WrkStr & WrkOneStr
                        WrkM符号フラグ = True
                    Else
                        Return WrkStr
                    End If
                ' Commas are dropped without ending the scan, so "1,000" comes back as "1000".
                Case ","    'カンマは無視する
                Case "."
                    If WrkT符号フラグ = False Then
                        WrkStr = WrkStr & WrkOneStr
                        WrkT符号フラグ = True
                    Else
                        Return WrkStr
                    End If
                Case Else
                    Return WrkStr
            End Select
        Next

        Return WrkStr

    End Function

#End Region

#Region "変換"

    '-------------------------------------------------------------------------------------------------------------
    '変換
    '-------------------------------------------------------------------------------------------------------------

    Function atCInt(ByVal pStr As String) As Integer
        ' Spaces around the number are dropped, as CInt drops them: " 3" in "1/S, 3/C/1/2" is 3.
        Return ParseInteger(Trim(pStr))
    End Function
    ''' <summary>
    ''' Unlike the String overload, no Trim is applied here; a String argument binds to the String
    ''' overload, so this one receives only non-String values.
    ''' </summary>
    Function atCInt(ByVal pObj As Object) As Integer
        Return ParseInteger(pObj)
    End Function
    Function atGetLengthSJis(ByVal pStr As String) As Integer
        Return ShiftJisByteCount(pStr)
    End Function
    ''' <summary>
    ''' pReserved is accepted but not passed on, so the cut depends only on pByteLength.
    ''' </summary>
    Function atCutString(ByVal pStr As String, ByVal pByteLength As Integer, Optional ByVal pReserved As Object = Nothing) As String
        Return TruncateShiftJis(pStr, pByteLength)
    End Function
    Function atNull補正(ByVal pVal As Object) As Object
        Return NullToEmptyDefault(pVal)
    End Function

    ''' <summary>
    ''' OneBool is overloaded by direction: a String goes through atOneToBool, and a Boolean comes
    ''' back as "1" or "0" through the overload below.
    ''' </summary>
    Function OneBool(ByVal pStr As String) As Boolean

        Return atOneToBool(pStr)

    End Function
    Function OneBool(ByVal pBool As Boolean) As String

        Return atBoolToOne(pBool)

    End Function

    ''' <summary>
    ''' Only "1" after trimming counts, so " 1 " is True while "01", "true" and "" are False; a
    ''' Nothing argument throws when Trim is called on it.
    ''' </summary>
    Function atOneToBool(ByVal pBoolStr As String) As Boolean

        '   機能: "1"をTrue、それ以外をFalseとして返す
        ' 戻り値: True/False 
        '   引数: pBoolStr    - 変換する文字列

        If pBoolStr.Trim = "1" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Pairs with atOneToBool, so a flag written as "1" or "0" round-trips through the two
    ''' functions.
    ''' </summary>
    Function atBoolToOne(ByVal pBool As Boolean) As String

        '   機能: Trueなら"1"、それ以外は"0"として返す
        ' 戻り値: "1"/"0" 
        '   引数: pBool    - 変換する値

        If pBool = "true" Then
            Return "1"
        Else
            Return "0"
        End If

    End Function

    ''' <summary>
    ''' Same overload-by-direction pattern as OneBool, but with Integer 1/0 instead of the string
    ''' "1"/"0".
    ''' </summary>
    Function IntBool(ByVal pInt As Integer) As Boolean

        Return atIntToBool(pInt)

    End Function

    Function IntBool(ByVal pBool As Boolean) As Integer

        Return atBoolToInt(pBool)

    End Function

    ''' <summary>
    ''' Only exactly 1 is True, so 2 and -1 give False, unlike CBool, where any nonzero value is
    ''' True.
    ''' </summary>
    Function atIntToBool(ByVal pBoolInt As Integer) As Boolean

        '   機能: 1ならTrue、それ以外はFalseとして返す
        ' 戻り値: True/False 
        '   引数: pBoolInt    - 変換する数字

        If pBoolInt = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Function atBoolToInt(ByVal pBool As Boolean) As Integer

        '   機能: Trueなら1、それ以外は0として返す
        ' 戻り値: 1/0 
        '   引数: pBool    - 変換する値

        If pBool Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Compares after trimming and upper-casing, so "true", " TRUE " and "1" give True, while
    ''' "yes", "-1" and "" give False.
    ''' </summary>
    Function atStrToBool(ByVal pBoolStr As String) As Boolean
        '   機能: "True"または"1"をTrue、それ以外をFalseとして返す
        '   戻り値: True/False 
        '   引数: pBoolStr    - 変換する文字列

        pBoolStr = pBoolStr.Trim.ToUpper()

        If pBoolStr = "TRUE" Or pBoolStr = "1" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Alias of atStrToBool with the same rules.
    ''' </summary>
    Function TFStrToBool(ByVal pBoolStr As String) As Boolean
        Return atStrToBool(pBoolStr)

    End Function

    Function atBoolToStr(ByVal pBool As Boolean) As String

        '   機能: Trueを"True"、それ以外を"False"として返す
        '   戻り値: "True","False"
        '   引数: pBool    - 変換する値

        If pBool = True Then
            Return "True"
        Else
            Return "False"
        End If

    End Function

    ''' <summary>
    ''' Zero becomes an empty string so it shows as a blank; every other value keeps its sign, -5
    ''' giving "-5".
    ''' </summary>
    Function AtIntToStrZero(ByVal pInt As Integer) As String
        '   機能: 0を""、それ以外をそのままの文字列として返す
        '   戻り値:  0以外:そのままの文字列    0で""
        '   引数: pInt    - 変換する数値

        Dim WrkInt As Integer

        WrkInt = pInt

        If WrkInt = 0 Then
            Return ""
        Else
            Return WrkInt.ToString
        End If

    End Function

    ''' <summary>
    ''' Splits on commas and converts each piece with Val, which reads the leading number and skips
    ''' spaces, so "1, 22x,abc" gives {1, 22, 0}. An empty string still yields one element, {0}. Val
    ''' returns a Double, which Option Strict Off lets assign straight to Integer.
    ''' </summary>
    Function CnvCsvToIntArr(ByVal pIntCsv As String) As Integer()
        '   機能: Int文字列のCSVをIntの配列に
        '   戻り値:  Int()引数は"1,222,3"みたいな文字列
        '   引数: pIntCsv    - 変換する文字列
        Dim WorkStr As String() = Split(pIntCsv.Trim, ",")
        Dim WorkInt As Integer()
        ReDim WorkInt(0 To WorkStr.Length - 1)

        For i As Integer = 0 To WorkInt.Length - 1
            WorkInt(i) = Val(WorkStr(i))
        Next
        Return WorkInt
    End Function

    ''' <summary>
    ''' Same split as CnvCsvToIntArr, but each value is reduced Mod 256 before the implicit Byte
    ''' conversion, so "300" becomes 44 and "255" stays 255.
    ''' </summary>
    Private Function CsvToByteArray(ByVal pCsvStr As String) As Byte()
        '   機能: 文字列のCSVをByteの配列に
        '   戻り値:   引数は"1,222"みたいな文字列
        '   引数: pCsvStr    - 変換する文字列
        Dim WorkStr As String() = Split(pCsvStr.Trim, ",")
        Dim WorkByte As Byte()
        ReDim WorkByte(0 To WorkStr.Length - 1)

        For i As Integer = 0 To WorkByte.Length - 1
            WorkByte(i) = Val(WorkStr(i)) Mod 256
        Next
        Return WorkByte
    End Function

    ''' <summary>
    ''' Alias of atStrToBool.
    ''' </summary>
    Public Function at真偽(ByVal pBoolStr As String) As Boolean
        Return atStrToBool(pBoolStr)
    End Function
#End Region

#Region "文字削除("

    '-------------------------------------------------------------------------------------------------------------
    '文字列削除
    '-------------------------------------------------------------------------------------------------------------

    Function atStrRight(ByVal pSrc As String, ByVal n As Integer) As String

        '   機能 : Right　＋　nならば最大桁数分を返す
        ' 戻り値: n<0：NULL　n>桁数：原文　それ以外：Right分
        '   引数 : pSrc - 処理対象の文字列

        Try
            ' Returns the last n characters: "ABCDE" with 2 gives "DE", with 9 gives the whole
            ' string and with -1 gives "". A Nothing source fails on Length, and the Catch hands
            ' Nothing back.
            Dim WrkStr As String
            If n < 0 Then
                WrkStr = ""
            ElseIf pSrc.Length < n Then
                WrkStr = pSrc
            Else
                WrkStr = pSrc.Substring((pSrc.Length) - n, n)
            End If
            Return WrkStr
        Catch ex As Exception
            Return pSrc
        End Try

    End Function

    ''' <summary>
    ''' Mirror of atStrRight taken from the left: "ABCDE" with 2 gives "AB". An n past the length
    ''' returns the whole string, and a negative n returns "".
    ''' </summary>
    Function atStrLeft(ByVal pSrc As String, ByVal n As Integer) As String
        '   機能 : left　＋　nならば最大桁数分を返す
        ' 戻り値: n<0：NULL　n>桁数：原文　それ以外：Left分

        Try
            Dim WrkStr As String
            If n < 0 Then
                WrkStr = ""
            ElseIf pSrc.Length < n Then
                WrkStr = pSrc
            Else
                WrkStr = pSrc.Substring(0, n)
            End If
            Return WrkStr
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Drops the last n characters: "ABCDE" with 2 gives "ABC". Removing more than the length
    ''' leaves "", and a negative n leaves the string as it is. Unlike atStrLeft, failure returns ""
    ''' rather than the input.
    ''' </summary>
    Function atStrRightDell(ByVal pSrc As String, ByVal n As Integer) As String
        '   機能 : 右からn文字を削除して返す
        ' 戻り値: n<0：原分返す　n>桁数：NULL　それ以外：Left分
        '   引数 : pSrc - 処理対象の文字列

        Try
            Dim WrkStr As String
            If n < 0 Then
                WrkStr = pSrc
            ElseIf pSrc.Length < n Then
                WrkStr = ""
            Else
                WrkStr = pSrc.Substring(0, pSrc.Length - n)
            End If
            Return WrkStr
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' "ABCDE" with 2 gives "CDE"; the delimiter helpers below use this to return what follows a
    ''' found position.
    ''' </summary>
    Function atStrLeftDell(ByVal pSrc As String, ByVal n As Integer) As String
        '   機能 : 左からn文字を削除して返す
        ' 戻り値: n<0：原分返す　n>桁数：NULL　それ以外：Right分
        '   引数 : pSrc - 処理対象の文字列

        Try
            Dim WrkStr As String
            If n < 0 Then
                WrkStr = pSrc
            ElseIf pSrc.Length < n Then
                WrkStr = ""
            Else
                WrkStr = pSrc.Substring(n, pSrc.Length - n)
            End If
            Return WrkStr
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The right side is cut first, then the left side of what remains: "[abc]" with 1 and 1 gives
    ''' "abc". When nL + nR exceeds the length, the left cut overruns and gives "", as with "abc",
    ''' 2, 2.
    ''' </summary>
    Function atStrRLDell(ByVal pSrc As String, ByVal nL As Integer, ByVal nR As Integer) As String
        '   機能 : 左からnL文字、右からnR文字を除去して返す
        ' 戻り値: 除去後の文字列
        '   引数 : pSrc - 処理対象の文字列

        Try
            pSrc = atStrRightDell(pSrc, nR)
            pSrc = atStrLeftDell(pSrc, nL)
            Return pSrc
        Catch ex As Exception
            Return pSrc
        End Try

    End Function

    ''' <summary>
    ''' PtS and PtE are 0-based and both ends are deleted; the first PtS characters and everything
    ''' after PtE are kept. So "ABCDEF" with 1 and 3 gives "A" &amp; "EF" = "AEF". Expects PtS &lt;=
    ''' PtE.
    ''' </summary>
    Function atStrMidDell(ByVal pSrc As String, ByVal PtS As Integer, ByVal PtE As Integer) As String
        '   機能 : 起点PtSから終点PtEまでの文字を削除して返す
        ' 戻り値: 削除後の文字列
        '   引数 : pSrc - 処理対象の文字列

        Try
            Return (atStrLeft(pSrc, PtS)) & (atStrLeftDell(pSrc, PtE + 1))

        Catch ex As Exception
            Return pSrc
        End Try
    End Function
#End Region

#Region "文字取り出し("

    '-------------------------------------------------------------------------------------------------------------
    '文字取り出し
    '-------------------------------------------------------------------------------------------------------------

    Function atStrMid(ByVal pSrc As String, ByVal pt As Integer, ByVal n As Integer) As String
        '   機能 : Mid mid文字
        ' 戻り値: 取り出した文字

        Try
            ' pt is 0-based, negative pt or n are raised to 0, and n is shortened when it runs
            ' past the end. So "ABCDE" with 1 and 3 gives "BCD" and with 3 and 10 gives "DE". A
            ' start at or beyond the end yields "", either from a clipped length of zero or
            ' through the Catch.
            Dim WrkPt As Integer
            WrkPt = pt

            If WrkPt < 0 Then WrkPt = 0
            If n < 0 Then n = 0

            If pSrc.Length < WrkPt - 1 Then '起点が長さより大きい時
                Return ""
            End If
            If pSrc.Length < WrkPt + n Then '起点＋数が全体より大きい場合
                n = pSrc.Length - WrkPt
            End If
            Return pSrc.Substring(WrkPt, n)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' ptL and ptR are 0-based inclusive ends: "ABCDE" with 1 and 3 gives "BCD". A ptR past the end
    ''' is pulled back to the last index, and a ptL beyond the end or after ptR gives "".
    ''' </summary>
    Function atStrMidPt(ByVal pSrc As String, ByVal ptL As Integer, ByVal ptR As Integer) As String
        '   機能 : Mid mid文字
        ' 戻り値: 取り出した文字
        ' 手法　：起点から終点の文字列を返す
        Try
            If ptL < 0 Then
                ptL = 0
            End If
            If pSrc.Length - 1 < ptL Then '始点が長さより大きい場合
                Return ""
            End If

            If pSrc.Length - 1 < ptR Then '終点が長さより大きい場合
                ptR = pSrc.Length - 1
            End If
            If ptL > ptR Then
                Return ""
            End If
            Return pSrc.Substring(ptL, ptR - ptL + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Both strings are upper-cased before IndexOf, and the index found is applied to the original
    ''' text. So "Key=Val" with "=" gives "Key", and "abcXdef" with "x" gives "abc".
    ''' </summary>
    Function atStrSpritLeft(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   機能: Left
        ' 戻り値: 最初の区切り文字の前までを返す　
        ' 　　　：区切り文字なしは原文を返す
        ' 　　　：区切り文字がNULLならば原文を返す

        Try
            If pDelStr = "" Then
                Return pSrc
            End If

            Dim Wrk位置 As Integer = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)
            If Wrk位置 < 0 Then
                Return pSrc
            End If
            Return pSrc.Substring(0, Wrk位置)
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Like atStrSpritLeft but split at the last match: "a.b.c" with "." gives "a.b".
    ''' </summary>
    Function atStrSpritLeftLast(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   機能: Left
        ' 戻り値: 最後の区切り文字の前までを返す
        ' 　　　：区切り文字なしは原文を返す
        ' 　　　：区切り文字がNULLならば原文を返す
        Try
            If pDelStr = "" Then
                Return pSrc
            End If
            Dim pt As Integer = pSrc.ToUpper.LastIndexOf(pDelStr.ToUpper)
            If pt < 0 Then Return pSrc
            Return pSrc.Substring(0, pt)
        Catch ex As Exception
            Return pSrc
        End Try
    End Function
    ''' <summary>
    ''' Differs from atStrSpritLeft by trimming the result and by having no empty-delimiter guard.
    ''' IndexOf("") returns 0, so an empty delimiter yields "". "name &amp;! rest" gives "name".
    ''' </summary>
    Public Function GetLeftStr(ByVal pSrc As String, Optional ByVal pDelStr As String = "&!") As String
        Try
            Dim pt As Integer = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)
            If pt < 0 Then
                Return pSrc.Trim
            Else
                Return pSrc.Substring(0, pt).Trim
            End If
        Catch ex As Exception
            Return pSrc.Trim
        End Try
    End Function

    ''' <summary>
    ''' Returns what follows the first match, or "" when there is none: "a=b=c" with "=" gives
    ''' "b=c". The delimiter's own length is added to the match position to skip past it.
    ''' </summary>
    Function atStrSpritRight(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   機能: Right
        ' 戻り値: 最初の区切り文字の後ろを返す
        ' 　　　：区切り文字なしはNULL　　　
        Try
            Dim Wrkpt As Integer = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)

            If Wrkpt < 0 Then
                Return ""
            Else
                Return atStrLeftDell(pSrc, Wrkpt + pDelStr.Length)
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Splits at the last match instead: "a=b=c" with "=" gives "c", and no match gives "".
    ''' </summary>
    Function atStrSpritLastRight(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   機能: Right
        ' 戻り値: 最後の区切り文字の後ろを返す
        ' 　　　：区切り文字なしはNULL　　　
        Try
            Dim Wrkpt As Integer = pSrc.ToUpper.LastIndexOf(pDelStr.ToUpper)
            If Wrkpt < 0 Then
                Return ""
            Else
                Return atStrLeftDell(pSrc, Wrkpt + pDelStr.Length)
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same split as atStrSpritLastRight, except that a missing delimiter returns the whole input:
    ''' "dir\file" with "\" gives "file", and "file" alone stays "file".
    ''' </summary>
    Function atStrSpritLRightAll(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   機能: Right
        ' 戻り値: 最後の区切り文字の後ろを返す
        ' 　　　：区切り文字なしは原文を返す　　　
        Try
            Dim pt As Integer = pSrc.ToUpper.LastIndexOf(pDelStr.ToUpper)
            If pt < 0 Then
                Return pSrc
            Else
                Return atStrLeftDell(pSrc, pt + pDelStr.Length)
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills both halves through ByRef and returns 1 on a split, or -1 when the delimiter is
    ''' missing; in that case pLstr holds the whole input and pRstr stays "". pFirstFG chooses the
    ''' first or last match: "a=b=c" gives "a"/"b=c" by default and "a=b"/"c" with False.
    ''' </summary>
    Function atStrSpritBoth(ByVal pSrc As String, ByVal pDelStr As String, ByRef pLstr As String, ByRef pRstr As String, Optional ByVal pFirstFG As Boolean = True) As Integer
        pLstr = ""
        pRstr = ""
        Try
            Dim pt As Integer = 0
            If pFirstFG = True Then
                pt = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)
            Else
                pt = pSrc.ToUpper.LastIndexOf(pDelStr.ToUpper)
            End If

            If pt < 0 Then
                pLstr = pSrc
                Return -1
            End If

            pLstr = atStrLeft(pSrc, pt)
            pRstr = atStrLeftDell(pSrc, pt + pDelStr.Length)
            Return 1
        Catch ex As Exception
            pLstr = pSrc
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The delimiter is trimmed and case is ignored. It is removed only when its last occurrence
    ''' ends exactly at the string's end, so "file.TXT" with ".txt" gives "file", "a.txt.txt" loses
    ''' one ".txt", and "a.txt.bak" is unchanged. A blank delimiter returns the input.
    ''' </summary>
    Function atStrRightIsDell(ByVal pSrc As String, ByVal pDls As String) As String
        '   機能: pDlsがpSrcの右端にある時、1回だけ文字列を削除したものを返す
        ' 戻り値:文字列 
        '   引数: 
        '  pSrc;対象文字列
        '  pDls;削除したい文字列
        '備考: 文字列の大小は無視する

        Try
            Dim pt As Integer

            pDls = pDls.Trim
            If pDls = "" Then
                Return pSrc
            End If
            pt = pSrc.ToUpper.LastIndexOf(pDls.ToUpper)
            If pt >= 0 And (pSrc.Length - pt) = pDls.Length Then
                Return atStrLeft(pSrc, pt)
            Else
                Return pSrc
            End If
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Removes pDls once when the source starts with it, ignoring case: "PreFix" with "pre" gives
    ''' "Fix". Unlike atStrRightIsDell, the delimiter is not trimmed here.
    ''' </summary>
    Function atStrLeftIsDell(ByVal pSrc As String, ByVal pDls As String) As String
        '   機能 : pDlsがpSrcの左端にある時、1回だけ文字列を削除したものを返す

        Try
            Dim pt As Integer

            pt = pSrc.ToUpper.IndexOf(pDls.ToUpper)

            If pt = 0 Then
                Return atStrLeftDell(pSrc, pt + pDls.Length)
            Else
                Return pSrc
            End If
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Prefixes the trimmed pDls only when the source does not already start with it, ignoring
    ''' case: "abc" with "x" gives "xabc", while "Xabc" stays as it is.
    ''' </summary>
    Function atStrLeftIsAdd(ByVal pSrc As String, ByVal pDls As String) As String
        '   機能 : pDlsがpSrcの左端にない時(D+S)
        Try
            pDls = pDls.Trim
            If pSrc.ToUpper.IndexOf(pDls.ToUpper) = 0 Then
                Return pSrc
            Else
                Return pDls & pSrc
            End If
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Appends the trimmed pDls unless the source already ends with it, comparing lower-cased text:
    ''' "path" with "\" gives "path\", while "path\" stays as it is.
    ''' </summary>
    Function atStrRightIsAdd(ByVal pSrc As String, ByVal pDls As String) As String
        '   機能 : pDlsがpSrcの右端にない時(S+D)


        Try
            pDls = pDls.Trim
            If atStrRight(pSrc, pDls.Length).ToLower = pDls.ToLower Then
                Return pSrc
            Else
                Return pSrc & pDls
            End If
        Catch ex As Exception
            Return pSrc
        End Try
    End Function

    ''' <summary>
    ''' Strips a matching suffix first, then a matching prefix from what remains: "'abc'" with "'"
    ''' gives "abc". "'" alone loses its only character in the first step and stays "" after the
    ''' second.
    ''' </summary>
    Function atStrMidIsDell(ByVal pSrc As String, ByVal pDls As String) As String
        '  機能 : pDlsがpSrcの右端・左端にあれば、それぞれ1回だけ削除したものを返す
        ' 戻り値: 文字列
        '   引数: 
        '  pSrc;対象文字列
        '  pDls;削除したい文字列
        ' 備考: 文字列の大小は無視する

        Try
            pSrc = atStrRightIsDell(pSrc, pDls)
            Return atStrLeftIsDell(pSrc, pDls)
        Catch ex As Exception
            Return pSrc
        End Try
    End Function
#End Region

#Region "置き換え"

    '-------------------------------------------------------------------------------------------------------------
    '置き換え
    '-------------------------------------------------------------------------------------------------------------

    Public Function atReplaceLS(ByVal SourceStr As String, ByVal SearchStr As String, ByVal ReplaceStr As String) As String
        '機能 : SourceStr内のSearchStrを全てReplaceStrに置き換える（大文字小文字を無視）
        '戻り値: 置き換えた文字列
        '引数 : SourceStr - 置き換え先の文字列
        '       SearchStr - 置き換え対象の文字列
        '       ReplaceStr- 置き換え後の文字列

        Try
            ' Searches ignoring case and rebuilds the string around each match with Left and Mid.
            ' Searching resumes after the inserted text, so replacements are never rescanned: "aa"
            ' with "a" replaced by "aa" gives "aaaa" instead of looping, and "Abc abc" with "ABC"
            ' replaced by "x" gives "x x".
            Dim WrkPt As Integer = -1  'SearchStrのあるポインタ
            Dim WrkStr1 As String = ""     '置換え前の文字
            Dim WrkStr2 As String = ""     '置換え後の文字
            Dim WrkReplaceStrLen As Integer
            WrkReplaceStrLen = ReplaceStr.Length

            ' When the search and replacement texts match ignoring case, the source comes back
            ' untouched, so this function cannot be used to change only letter case.
            If SearchStr.ToUpper = ReplaceStr.ToUpper Then
                Return SourceStr
            End If

            WrkPt = SourceStr.IndexOf(SearchStr, StringComparison.OrdinalIgnoreCase)

            Do Until WrkPt < 0
                WrkStr1 = Left(SourceStr, WrkPt)
                ' Mid is 1-based, hence the +1 to start just past the match; the length argument
                ' covers everything after it.
                WrkStr2 = Mid(SourceStr, WrkPt + SearchStr.Length + 1, SourceStr.Length - (WrkPt + SearchStr.Length))

                SourceStr = WrkStr1 & ReplaceStr & WrkStr2
                ' Starting at WrkPt plus the replacement length skips the text just inserted.
                WrkPt = SourceStr.IndexOf(SearchStr, WrkPt + WrkReplaceStrLen, StringComparison.OrdinalIgnoreCase)
            Loop
            Return SourceStr
        Catch ex As Exception
            Return SourceStr
        End Try

    End Function

    ''' <summary>
    ''' Delegates to atReplaceLS, so it also ignores case.
    ''' </summary>
    Public Function atReplaceRS(ByVal SourceStr As String, ByVal SearchStr As String, ByVal ReplaceStr As String) As String
        '機能 : SourceStr内のSearchStrを全てReplaceStrに置き換える
        '戻り値: 置き換えた文字列
        '引数 : SourceStr - 置き換え先の文字列
        '       SearchStr - 置き換え対象の文字列
        '       ReplaceStr- 置き換え後の文字列

        Return atReplaceLS(SourceStr, SearchStr, ReplaceStr)

    End Function

    ''' <summary>
    ''' Case-sensitive, same-length replacement done in place on a Char array; a length mismatch
    ''' returns the input untouched. Each index is tested after earlier writes, so "aaa" with "aa"
    ''' replaced by "ab" gives "aba". An empty search string ends in the Catch, which returns the
    ''' input.
    ''' </summary>
    Public Function atReplaceChar(ByVal SourceStr As String, ByVal SearchStr As String, ByVal ReplaceStr As String) As String
        '機能 : SourceStr内のSearchStrをReplaceStrに1文字ずつ置き換える （但し文字数が異なる場合は置き換えない）
        '　　　　ex "ab"→"xy"のような同じ文字数の置き換え
        '戻り値: 置き換えた文字列
        '引数 : SourceStr - 置き換え先の文字列
        '       SearchStr - 置き換え対象の文字列
        '       ReplaceStr- 置き換え後の文字列

        Try
            Dim ChSearchStr() As Char = SearchStr.ToCharArray
            Dim ChReplaceStr() As Char = ReplaceStr.ToCharArray

            If Not ChSearchStr.Length = ChReplaceStr.Length Then
                Return SourceStr
            End If

            Dim ChSourceStr() As Char = SourceStr.ToCharArray

            ' The upper bound stops where a full-length match can still fit, keeping i1 + i2
            ' inside the array.
            For i1 As Integer = 0 To ChSourceStr.Length - ChSearchStr.Length
                If ChSourceStr(i1) = ChSearchStr(0) Then
                    Dim WrkOK As Boolean = True
                    For i2 As Integer = 1 To ChSearchStr.Length - 1
                        If Not ChSourceStr(i1 + i2) = ChSearchStr(i2) Then
                            WrkOK = False
                            Exit For
                        End If
                    Next
                    If WrkOK = True Then    '一致
                        For i2 As Integer = 0 To ChSearchStr.Length - 1
                            ChSourceStr(i1 + i2) = ChReplaceStr(i2)
                        Next
                    End If
                End If
            Next
            Dim WrkString As String = New String(ChSourceStr)
            Return WrkString

        Catch ex As Exception
            Return SourceStr
        End Try

    End Function

#End Region

#Region "文字判定"

    '-------------------------------------------------------------------------------------------------------------
    '文字判定
    '-------------------------------------------------------------------------------------------------------------

    Public Function atCutLastNumber(ByVal SourceStr As String) As String
        '機能 : SourceStrの末尾の数字列を除去して返す
        '戻り値: 処理後の文字列
        '引数 : SourceStr - 処理対象文字列                   

        Try
            ' Scans from the end for the last non-digit and keeps everything up to it: "ABC123"
            ' gives "ABC", and "12a" stays "12a". An all-digit string gives "" because pOK stays
            ' -1. The input is trimmed first, so trailing spaces do not stop the scan.
            Dim pMoji As String = ""        '1文字ずつ取り出し判定
            Dim pOK As Integer = -1         '末尾の数字列の直前の位置 

            SourceStr = SourceStr.Trim

            For i1 As Integer = SourceStr.Length - 1 To 0 Step -1
                pMoji = SourceStr.Substring(i1, 1)
                If pMoji >= "0" And pMoji <= "9" Then
                    Continue For
                End If
                pOK = i1
                Exit For
            Next

            Return SourceStr.Substring(0, pOK + 1)

        Catch ex As Exception
            Return SourceStr
        End Try
    End Function


    ''' <summary>
    ''' Equal byte and character counts mean no character took two bytes: "abc" is True, "aあ" (3
    ''' bytes, 2 characters) is False, and "" is True. Any exception, including one from a Nothing
    ''' argument, gives False.
    ''' </summary>
    Public Function IsOnlyHankaku(ByVal str As String) As Boolean
        'サロゲートペア、濁点付き文字用
        '機能 : 判定対象文字すべてが半角文字ならTrue,違うならFalseを返す
        '戻り値: True=半角　False=全角混在
        '引数 : str - 処理対象文字列

        Try
            Dim bytLen As Integer = System.Text.Encoding.GetEncoding(cEnc_Shift_Jis).GetBytes(str).Length

            If bytLen = str.Length Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' p判定文字 is pasted unescaped into a regex character class, so callers pass class syntax such as
    ''' "a-z0-9", and characters such as "]" or "\" keep their regex meaning. Null or empty input is
    ''' False.
    ''' </summary>
    Function IsOnlyChar(ByVal pStr As String, ByVal p判定文字 As String) As Boolean
        '機能 : pStr内全てが判定文字ならTrue
        '戻り値: True=全て判定文字　False=それ以外
        '引数 : pStr - 処理対象文字列 
        ' p判定文字はa-zA-Z0-9やあいうえおなどの文字
        '例）Call IsOnlyChar(str, "")

        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, "^[" & p判定文字 & "]+$")
        End If

    End Function

    ''' <summary>
    ''' The class covers ASCII letters, digits and the punctuation ranges between them, plus "¥". A
    ''' space is not in it, so "a b" is False.
    ''' </summary>
    Function IsHankaku(ByVal pStr As String) As Boolean
        '機能 : pStr内全てが半角英数字・記号ならTrue
        '戻り値: True=半角　False=全角混在
        '引数 : pStr - 処理対象文字列
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, "^[a-zA-Z0-9!-/:-@¥[-`{-~]+$")
        End If

    End Function

    ''' <summary>
    ''' Only a half-width space counts, so a tab or a full-width space gives False.
    ''' </summary>
    Function In空白(ByVal pStr As String) As Boolean
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, ".* .*")
        End If

    End Function

    ''' <summary>
    ''' [0-9] matches only ASCII digits, so full-width digits are not found.
    ''' </summary>
    Function In数字(ByVal pStr As String) As Boolean
        '機能 : pStr内に数字があればTrue
        '戻り値: True=含む　False=含まない
        '引数 : pStr - 処理対象文字列 
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, ".*[0-9].*")
        End If
    End Function

    ''' <summary>
    ''' Only ASCII a to z counts; full-width letters do not.
    ''' </summary>
    Function In小文字(ByVal pStr As String) As Boolean
        '機能 : pStr内に英小文字があればTrue
        '戻り値: True=含む　False=含まない
        '引数 : pStr - 処理対象文字列 
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, ".*[a-z].*")
        End If
    End Function

    ''' <summary>
    ''' Only ASCII A to Z counts; full-width letters do not.
    ''' </summary>
    Function In大文字(ByVal pStr As String) As Boolean
        '機能 : pStr内に英大文字があればTrue
        '戻り値: True=含む　False=含まない
        '引数 : pStr - 処理対象文字列 
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, ".*[A-Z].*")
        End If
    End Function

    ''' <summary>
    ''' Matches any one character from the listed kanji, hiragana, katakana or full-width
    ''' alphanumeric ranges; half-width katakana fall outside all of them.
    ''' </summary>
    Function In漢字(ByVal pStr As String) As Boolean
        '機能 : pStr内に全角文字（漢字・ひらがな・カタカナ・全角英数字）があればTrue
        '戻り値: True=含む　False=含まない
        '引数 : pStr - 処理対象文字列 
        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, "[一-龠]+|[ぁ-ん]+|[ァ-ヴ]+|[ａ-ｚＡ-Ｚ０-９]+")
        End If
    End Function

    ''' <summary>
    ''' The default class is the same punctuation set as in IsHankaku; a caller's set is pasted
    ''' unescaped into the class, as in IsOnlyChar.
    ''' </summary>
    Function In記号(ByVal pStr As String, Optional ByVal p判定文字 As String = "!-/:-@¥[-`{-~") As Boolean
        '機能 : pStr内に判定文字（既定は半角記号）があればTrue
        '戻り値: True=含む　False=含まない
        '引数 : pStr - 処理対象文字列 
        ' 　　：p判定文字はa-zA-Z0-9などの半角文字

        If String.IsNullOrEmpty(pStr) Then
            Return False
        Else
            Return Regex.IsMatch(pStr, ".*[" & p判定文字 & "].*")
        End If
    End Function

#End Region

    ''' <summary>
    ''' Returns a 0-based position, or -1 when either argument is Nothing or nothing matches:
    ''' "Hello" with "LL" gives 2.
    ''' </summary>
    Public Function atIndexOfLS(ByVal SourceStr As String, ByVal SearchStr As String) As Integer
        '   機能 : 大文字小文字の違いを無視したInstr
        ' 戻り値: 一致した位置
        '   引数 : SourceStr - 処理対象の文字列
        '       SearchStr - 検索対象の文字列 

        atIndexOfLS = -1

        If SourceStr Is Nothing Then Return -1
        If SearchStr Is Nothing Then Return -1

        atIndexOfLS = SourceStr.ToUpper.IndexOf(SearchStr.ToUpper)

    End Function

    ''' <summary>
    ''' The number is concatenated in front of its label: 1 gives "1：数(0-9)", and any unlisted value
    ''' such as 7 gives "7：NoCheck".
    ''' </summary>
    Public Function CodeCk文字種言葉(ByVal p文字種 As Integer) As String
        Select Case p文字種
            Case 1 : Return 1 & "：数(0-9)"
            Case 2 : Return 2 & "：数(0-9)英(A-Z)"
            Case Else : Return p文字種 & "：NoCheck"
        End Select
    End Function

    ''' <summary>
    ''' Splits on half-width spaces after atReplaceCRLF and Trim. p区切り文字 remembers the previous
    ''' character, and a non-space after a space (or at the start) opens a new element, so runs of
    ''' spaces collapse: "a  bc d" gives {"a","bc","d"}. An empty string never opens an element, so
    ''' Nothing is returned.
    ''' </summary>
    Function at項目分解空白(ByVal pSrc As String) As String()
        '機能 : 文字列を「半角空白文字」で分解する
        'but連続する半角空白は一つにする
        '戻り値:分解後の文字列
        '引数 : pSrc - 分解対象の文字列

        Dim pArray As String()
        Dim WorkMoji As String
        Dim WorkMojiB As String


        '変数初期
        Dim p項目位置 As Integer = -1
        Dim p区切り文字 As String = " " '開始は区切り文字と同じとする　半角空白位置
        WorkMoji = ""
        WorkMojiB = ""
        pSrc = atReplaceCRLF(pSrc).Trim

        '変数初期 
        p項目位置 = -1
        p区切り文字 = " "        '開始は区切り文字と同じとする 

        For i As Integer = 0 To pSrc.Length - 1
            WorkMoji = pSrc.Substring(i, 1)
            Select Case WorkMoji
                Case " "
                Case Else
                    If p区切り文字 = " " Then
                        p項目位置 += 1
                        ReDim Preserve pArray(0 To p項目位置)
                        pArray(p項目位置) = ""
                    End If
                    pArray(p項目位置) = pArray(p項目位置) & WorkMoji
            End Select
            p区切り文字 = WorkMoji
        Next
        Return pArray

    End Function

    ''' <summary>
    ''' Shared, so every instance draws from one generator.
    ''' </summary>
    Private Shared _random As New Random

    ''' <summary>
    ''' Random.Next excludes its upper bound, so pMax + 1 makes the range inclusive: (1, 6) returns
    ''' 1 through 6.
    ''' </summary>
    Public Function Rand_Next(ByVal pMin As Integer, ByVal pMax As Integer) As Integer
        Return _random.Next(pMin, pMax + 1)
    End Function

    ''' <summary>
    ''' Picks a length between pMin and pMax inclusive, then that many letters from a through z,
    ''' also inclusive. So (5, 7) gives five to seven letters, and a length of zero or less gives
    ''' "".
    ''' </summary>
    Public Function atRandomString(ByVal pMin As Integer, ByVal pMax As Integer) As String
        'ランダムな文字列（英小文字のみ)の作成
        '　　　Dim resulrStr As String = atRandomString(5,7) 
        atRandomString = ""
        Dim i As Integer = Rand_Next(pMin, pMax)

        For j As Integer = 1 To i
            atRandomString = atRandomString & Chr(Rand_Next(Asc("a"), Asc("z")))
        Next
    End Function

    ''' <summary>
    ''' Prepends p桁数 + 2 pad characters and keeps the rightmost p桁数, so 12 with 3 gives "012". A
    ''' number wider than p桁数 is cut from the left, so 12345 gives "345".
    ''' </summary>
    Public Function 連番作成(ByVal No As Integer, Optional ByVal p桁数 As Integer = 3, Optional ByVal pPaddCh As Char = "0") As String
        '連番作成0010など、Noをp桁数-桁の右詰めゼロパディングする関数

        Dim innerStr As New String(pPaddCh, p桁数 + 2)
        連番作成 = atStrRight(innerStr & No.ToString, p桁数)
    End Function

#Region "文字列操作（Erplib.vb）"

    '-------------------------------------------------------------------------------------------------------------
    '文字列操作
    '-------------------------------------------------------------------------------------------------------------
    Function atPadright(ByVal pSrc As String, ByVal pSjisLength As Integer, Optional ByVal pPadStr As Char = " ") As String
        'Sjisのバイト数で右側をパディングする　全角：２バイト
        '末尾にパディング文字を加算してからpSjisLengthバイトでCut
        '使用法  
        '|  atPadright(柿の木, 7 ) -->
        '|  "柿の木 "
        If atGetLengthSJis(pSrc) >= pSjisLength Then Return pSrc
        ' Text already at or over pSjisLength bytes comes back uncut. Otherwise more padding than
        ' needed is appended, and atCutString trims the result to pSjisLength bytes, so "柿の木" (6
        ' bytes) with 7 gets one space.
        Return atCutString(pSrc & New String(pPadStr, pSjisLength + 2), pSjisLength, Nothing)
    End Function

    ''' <summary>
    ''' The Web functions pass True and the Lan functions pass False as the second argument of
    ''' atEscape変換SQL; that flag is the only difference between the two families.
    ''' </summary>
    Function WebStr(ByVal pSrc As String) As String
        Return atEscape変換SQL(pSrc, True)
    End Function

    ''' <summary>
    ''' The byte cut is done before atEscape変換SQL is applied, and the escaped result is returned.
    ''' </summary>
    Function WebCut(ByVal pSrc As String, ByVal pByteLength As Integer) As String
        Return atEscape変換SQL(atCutString(pSrc, pByteLength, Nothing), True)
    End Function

    ''' <summary>
    ''' WebNum and LanNum both reduce the text with atSQLInj_number and behave identically.
    ''' </summary>
    Function WebNum(ByVal pSrc As String) As String
        Return atSQLInj_number(pSrc)
    End Function

    Function LanStr(ByVal pSrc As String) As String
        Return atEscape変換SQL(pSrc, False)
    End Function

    Function CutLanSafe(ByVal pSrc As String, ByVal pByteLength As Integer) As String
        Return atEscape変換SQL(atCutString(pSrc, pByteLength, Nothing), False)
    End Function

    Function LanNum(ByVal pSrc As String) As String
        Return atSQLInj_number(pSrc)
    End Function

    ''' <summary>
    ''' Unlike at前数字のみ取り出し, this keeps every digit, "-", "." and "," from the whole string and
    ''' keeps commas, but never two "-" in a row. "1-2-3" stays "1-2-3", "5--1" gives "5-1",
    ''' "¥1,200円" gives "1,200" and "abc" gives "".
    ''' </summary>
    Public Function atSQLInj_number(ByVal pSrc As String) As String
        '   機能 : 文字列内の数字のみ抽出
        ' 戻り値: 文字列内の数字と符号（- . ,）のみ抽出

        Dim i As Integer
        Dim WorkMoji As String
        Dim Wrk変換文字 As String

        Wrk変換文字 = ""
        atSQLInj_number = ""

        ' There is no Try here, so a Nothing argument raises NullReferenceException on Length.
        For i = 0 To pSrc.Length - 1
            WorkMoji = pSrc.Substring(i, 1)
            Select Case WorkMoji
                Case "0", _
                     "1", _
                     "2", _
                     "3", _
                     "4", _
                     "5", _
                     "6", _
                     "7", _
                     "8", _
                     "9", _
                     ".", _
                     ","
                    Wrk変換文字 = Wrk変換文字 & WorkMoji
                Case "-"
                    ' A minus right after a kept minus is dropped, so "--" (an SQL comment) never
                    ' comes back.
                    If Not Wrk変換文字.EndsWith("-") Then Wrk変換文字 = Wrk変換文字 & WorkMoji
            End Select
        Next

        Return Wrk変換文字

    End Function


#End Region

End Class
