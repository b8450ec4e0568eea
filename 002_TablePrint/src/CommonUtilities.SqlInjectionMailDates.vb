' String and date helpers for the shared utility class. One group screens and escapes text before
' it goes into SQL. atSQLInj_調査 runs a substring blacklist first and then a whole-word blacklist,
' and the word check first blanks out quoted text and punctuation through atSQLInj_単語調査_前加工. A
' second group merges comma-separated mail address lists and quotes reply bodies. The rest
' zero-pads numbers, reads the clock as integers or strings, and converts dates between the
' yyyymmdd integer form, slash strings, #m/d/yyyy# literals and Date values; weekday and date
' arithmetic work by parsing the literal text.
Option Strict Off
Option Explicit On

Partial Public Class CommonUtilities

    Public Const cProcessWeight As Integer = 2000
    Public Const cSQL文種別SP_その他命令 As Integer = 99
    ''' <summary>
    ''' Separator that atReplace区切 puts in place of every "_~".
    ''' </summary>
    Public Const c項目区切 As String = "~!"
    ''' <summary>
    ''' Holiday pattern bit flags. Sunday to Wednesday are written as the literals 1, 2, 4 and 8
    ''' inside the two holiday-pattern subs, so each day and the public-holiday flag owns one bit,
    ''' and a pattern fits in 0 to 255.
    ''' </summary>
    Public Const Is休日木曜日 As Integer = 16     '' 木曜日
    Public Const Is休日金曜日 As Integer = 32     '' 金曜日
    Public Const Is休日土曜日 As Integer = 64     '' 土曜日
    Public Const Is休日祝祭日 As Integer = 128    '' 祝祭日

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal one character at a time. Each ' becomes '', so
    ''' O'Neil becomes O''Neil. Backslashes are doubled only when pMySQLFg is True, so a\b becomes
    ''' a\\b for MySQL and stays a\b otherwise.
    ''' </summary>
    Public Function atEscape変換SQL(ByVal pSrc As String, Optional ByVal pMySQLFg As Boolean = False) As String


        ' Nothing gives an empty string rather than an exception.
        If pSrc Is Nothing = True Then Return ""

        Try

            Dim pWk As String
            Dim ii As Integer

            atEscape変換SQL = ""
            pWk = ""

            For ii = 0 To pSrc.Length - 1
                pWk = pSrc.Substring(ii, 1)

                Select Case (pWk)

                    Case "'"
                        atEscape変換SQL = atEscape変換SQL & "''"

                    Case "\"
                        If pMySQLFg = True Then
                            atEscape変換SQL = atEscape変換SQL & "\\"
                        Else
                            atEscape変換SQL = atEscape変換SQL & "\"
                        End If
                    Case Else
                        atEscape変換SQL = atEscape変換SQL & pWk

                End Select
            Next

        Catch ex As Exception
            ' On any failure the whole result is dropped and an empty string is returned, not a
            ' partly escaped one.
            atEscape変換SQL = ""
        End Try

        Return atEscape変換SQL

    End Function

    '--------------------------------------------------------------------------------
    'SQLインジェクション対策
    'キー(ID,PW)用文字加工
    '    (A-Z,a-z,0-9,_,-,@,.) 
    '--------------------------------------------------------------------------------
    Public Function atSQLInj_IDPW加工(ByVal SourceStr As String) As String
        Dim pStr As String
        Dim pWk As String
        Dim ii As Integer

        pStr = ""
        pWk = ""

        ' Keeps only ASCII letters, digits and _ - @ . in their original order and silently drops
        ' everything else, so "ab c;d" becomes "abcd". The empty Case branches fall out of the
        ' Select to the append, while Case Else skips it. SourceStr must not be Nothing, because
        ' .Length is read directly.
        For ii = 0 To SourceStr.Length - 1
            pWk = SourceStr.Substring(ii, 1)
            Select Case (pWk)

                Case "A" To "Z"
                Case "a" To "z"
                Case "0" To "9"
                Case "_", "-", "@", "."
                Case Else
                    Continue For

            End Select
            pStr = pStr & pWk
        Next

        atSQLInj_IDPW加工 = pStr

    End Function


    ''' <summary>
    ''' Returns 1 at the first check that finds a hit and shows that check's message and the source
    ''' text in an error box. It returns 0 only when both checks pass. The character check runs
    ''' first, so text that fails both reports only the character hit.
    ''' </summary>
    Public Function atSQLInj_調査(ByVal SourceStr As String) As Integer
        Dim pRet As Integer
        Dim pErrMg As String

        atSQLInj_調査 = 0

        '不正文字列調査
        pRet = atSQLInj_不正文字列調査(SourceStr, ";,',--,/*,*/,xp_,_or_,sp_", pErrMg)
        ' The callee returns the 1-based position of the matching list entry, or -1, so only a
        ' positive value counts as a hit.
        If 0 < pRet Then
            MessageBox.Show("<< 不正文字列調査 >> on atSQLInj_調査" & vbCrLf & vbCrLf &
                            "ErrMg=" & pErrMg & vbCrLf & vbCrLf &
                            "Source=" & SourceStr, "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return (1)
        End If

        '不正単語  調査
        pRet = atSQLInj_単語調査_含調査(SourceStr, "not,and,or," &
                                        "UNION,INTERSECT,MINUS,IN,EXISTS," &
                                        "LIKE,IS,NULL,BETWEEN", pErrMg)
        ' The word list is checked with the callee's defaults: the source is pre-processed with '
        ' as the quote character and upper-cased.
        If 0 < pRet Then
            MessageBox.Show("<< 不正単語  調査 >> on atSQLInj_調査" & vbCrLf & vbCrLf &
                            "ErrMg=" & pErrMg & vbCrLf & vbCrLf &
                            "Source=" & SourceStr, "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return (1)
        End If


        ' Reached only when neither check found a hit.
        Return (0)
    End Function


    '----------------------------------------------------------------
    '       SQLインジェクション対策　不正文字列調査
    '           
    '       SearchList = ";,',--,/*,*/,xp_,_or_,sp_"
    ' 　return: 0>=　正常
    '           0<　エラー　エラーのある番号+1
    Public Function atSQLInj_不正文字列調査(ByVal SourceStr As String,
                                           ByVal pSearchList As String, ByRef pErrMg As String) As Integer
        ' Substring check that ignores case. Source and entries are both upper-cased, and the
        ' first entry found anywhere in the source, even inside a word, wins. With the default
        ' list, "x' OR 1=1" returns 2, because the apostrophe is the second entry.
        Dim ii As Integer
        Dim pList As String
        Dim pArry() As String

        pErrMg = ""

        pList = ""
        pSearchList = pSearchList.Trim
        ' An empty entry, such as one from a doubled or trailing comma, is matched by IndexOf at
        ' position 0 and so always reports a hit at its position.
        pArry = Split(pSearchList, ",")

        ' Split on a non-null string returns at least one element, so this early -1 is not reached
        ' in practice.
        If pArry.Length = 0 Then Return (-1)

        '----- 検査 -----
        SourceStr = SourceStr.ToUpper

        ' Entries are tried in list order, and the returned index tells the caller which entry
        ' matched.
        For ii = 0 To pArry.Length - 1

            pList = pArry(ii).Trim.ToUpper

            If SourceStr.IndexOf(pList) >= 0 Then
                pErrMg = "不正な文字列=[ " & pList & " ] が含まれています。"
                Return (ii + 1)     ' 異常
            End If


        Next

        ' -1 means no entry was found.
        Return (-1)

    End Function

    ''' <summary>
    ''' Matches list entries as whole words. Both the source and each entry are surrounded by
    ''' spaces, so "OR" matches " OR " but not "ORDER" or "COLOR". With pUpperFG False, neither side
    ''' is upper-cased and the match is case-sensitive.
    ''' </summary>
    Public Function atSQLInj_単語調査_含調査(ByVal SourceStr As String, ByVal pSearchList As String, ByRef pErrMg As String,
                                            Optional ByVal p前加工FG As Boolean = True, Optional ByVal p囲文字 As String = "'", Optional ByVal pUpperFG As Boolean = True) As Integer
        Dim ii As Integer
        Dim pList As String
        Dim pArry() As String

        pErrMg = ""

        pList = ""
        pSearchList = pSearchList.Trim
        pArry = Split(pSearchList, ",")

        If pArry.Length = 0 Then Return (-1)

        ' Without pre-processing, punctuation next to a word prevents a match, and the source is
        ' not upper-cased here even when pUpperFG upper-cases the list entries.
        If p前加工FG = True Then
            SourceStr = atSQLInj_単語調査_前加工(SourceStr, p囲文字, pUpperFG)
        End If

        ' The added spaces let a word at the very start or end of the text still match the
        ' space-bounded entry.
        SourceStr = " " & SourceStr.Trim & " "

        For ii = 0 To pArry.Length - 1

            pList = " " & pArry(ii).Trim & " "

            If pUpperFG = True Then pList = pList.ToUpper

            ' The message shows the entry with its surrounding spaces. The return value is the
            ' 1-based position in the list, so "or" in the default list gives 3.
            If SourceStr.IndexOf(pList) >= 0 Then
                pErrMg = "不正な単語=[ " & pList & " ] が含まれています。"
                Return (ii + 1)     ' 異常
            End If


        Next

        Return (-1)

    End Function

    ''' <summary>
    ''' Produces a string of the same length in which only unquoted runs of letters, digits and _
    ''' survive; every other position becomes a space. Worked example: name='or' and x becomes "NAME
    ''' AND X". The = becomes a space, both quote marks become spaces, o and r are blanked because
    ''' they lie inside the quotes, and the space stays a space. AND then survives as a whole word
    ''' for the blacklist.
    ''' </summary>
    Public Function atSQLInj_単語調査_前加工(ByVal SourceStr As String, Optional ByVal p囲文字 As String = "'", Optional ByVal pUpperFG As Boolean = True) As String
        Dim pStr As String
        Dim pWk As String

        pStr = ""
        pWk = ""

        Dim pQuatation As Boolean
        Dim pWord As Boolean

        pQuatation = False
        pWord = False
        '=============

        pQuatation = False
        pWord = False

        For ii = 0 To SourceStr.Length - 1
            pWk = SourceStr.Substring(ii, 1)
            Select Case (pWk)

                ' Each p囲文字 toggles the quoted state, because pWord is False at this point, and is
                ' written as a space. A doubled '' inside a literal closes and immediately reopens
                ' it, so the text on both sides stays blanked.
                Case p囲文字
                    If pQuatation = False Then
                        pQuatation = True
                        pWord = False
                    Else
                        If pWord = False Then
                            pQuatation = False
                        Else
                            pWord = False
                        End If
                    End If

                    pStr = pStr & " "

                    Continue For

                Case "A" To "Z"
                Case "a" To "z"
                Case "0" To "9"
                Case "_"
                ' Punctuation and whitespace become spaces, both inside and outside quotes, which
                ' separates words such as 1=1or into 1 1or.
                Case Else
                    pStr = pStr & " "
                    pWord = False

                    Continue For

            End Select

            ' Word characters inside a quoted run are blanked, so a literal such as 'or' can't
            ' trigger the word check.
            If pQuatation = True Then
                pStr = pStr & " "
                pWord = False
                Continue For
            End If

            pStr = pStr & pWk
            pWord = False

        Next


        ' Upper-casing here matches the upper-cased list entries in atSQLInj_単語調査_含調査.
        If pUpperFG = True Then pStr = pStr.ToUpper()

        atSQLInj_単語調査_前加工 = pStr

    End Function


    '--------------------------------------------------------------------------------
    '引数    : SrcStr,'_~' ⇒ '~!'　　　置き換え
    '--------------------------------------------------------------------------------
    Public Function atReplace区切(ByVal SourceStr As String) As String

        atReplace区切 = atReplaceChar(SourceStr, "_~", c項目区切)

    End Function


    '--------------------------------------------------------------------------------
    'MailAddressから メールアドレスを取得する
    '
    '   pMailAddress: 
    '           pAllFG = True
    '               山田　太郎<info@XXXXXX.ne.jp> ⇒ 山田　太郎<info@XXXXXX.ne.jp>
    '           pAllFG = False
    '               山田　太郎<info@XXXXXX.ne.jp> ⇒ info@
    '   
    '   pAllFG: True 全体;　  False 前添字+@
    '--------------------------------------------------------------------------------
    Public Function atStrGetMailAddress(ByVal pMailAddress As String, Optional ByVal pAllFG As Boolean = True) As String

        ' With pAllFG True, the text is narrowed at the '>' and '<' delimiters and trimmed. This
        ' result is the key atStrMailAddress加算 uses to compare addresses.
        If pAllFG = True Then

            '-------------------------------------------------------------
            'メールアドレス()があった場合
            pMailAddress = atStrSpritLeft(pMailAddress, ">")
            atStrGetMailAddress = atStrSpritLRightAll(pMailAddress, "<").Trim

            Exit Function
        End If

        'メールアドレス()があった場合
        pMailAddress = atStrSpritLeft(pMailAddress, "@")
        ' With pAllFG False, the text is cut at '@' instead and the '@' is added back, so only the
        ' local part followed by @ is kept, as in the header example.
        atStrGetMailAddress = atStrSpritLRightAll(pMailAddress, "<").Trim
        atStrGetMailAddress = atStrGetMailAddress & "@"

    End Function

    '--------------------------------------------------------------------------------
    ':引数    : XX YY<zzzz@XXXXXX.ne.jp 　　　置き換え
    '　　　→     " XX YY <zzzz@XXXXXX.ne.jp" 
    '--------------------------------------------------------------------------------
    Public Function atStrMailAddress加工(ByVal pSrc As String) As String
        Dim i1 As Integer
        Dim pWk1, pWk2 As String

        i1 = pSrc.ToUpper.IndexOf("<")

        If i1 < 0 Then Return (pSrc)

        pWk1 = atStrLeft(pSrc, i1).Trim
        pWk2 = "<" & atStrSpritRight(pSrc, "<")

        Return (" " & pWk1 & " " & pWk2)
    End Function

    '--------------------------------------------------------------------------------
    'メールアドレス が重複している場合
    'Address1にAddress2がある場合は　Address2をクリアする

    ' : Address1,Address2
    ' :  XX YY<zzzz@XXXXXX.ne.jp, XX YY<aaaa@XXXXXX.ne.jp 
    ' :  XX YY<zzzz@XXXXXX.ne.jp, (a,aaa)aa<aaaa@XXXXXX.ne.jp 

    ':    Adres1  XX YY<zzzz@XXXXXX.ne.jp, XX YY<aaaa@XXXXXX.ne.jp 
    ':    Adres2  XX YY<aaaa@XXXXXX.ne.jp, (a,aaa)aa<aaaa@XXXXXX.ne.jp
    ':    Adres3  XX YY<zzzz@XXXXXX.ne.jp, XX YY<aaaa@XXXXXX.ne.jp, (a,aaa)aa<aaaa@XXXXXX.ne.jp 

    '--------------------------------------------------------------------------------

    Public Function atStrMailAddress加算(ByVal pAddres1 As String, ByVal pAddres2 As String) As String
        Dim ii, jj As Integer
        Dim pAdd As String

        Dim pArry1(), pArry2() As String
        Dim pA1, pA2 As String

        ' Both lists are split on commas. Every entry of the first list is compared with every
        ' entry of the second through the atStrGetMailAddress key, and matching second-list
        ' entries are blanked. Entries are neither trimmed nor de-duplicated within a single list.
        pArry1 = Split(pAddres1, ",")
        pArry2 = Split(pAddres2, ",")

        pAdd = ""
        pA1 = ""
        pA2 = ""

        'Address2で同じものがあればクリアする　1.Addres1 ⇒ If 2.and 3.Add2

        For ii = 0 To pArry1.Length - 1
            pA1 = atStrGetMailAddress(pArry1(ii))

            For jj = 0 To pArry2.Length - 1
                pA2 = atStrGetMailAddress(pArry2(jj))

                ' Only the second list loses entries, so the first list's form of a shared address
                ' is the one kept.
                If pA1 = pA2 Then
                    pArry2(jj) = ""
                End If
            Next

        Next

        ' Output keeps the first list's order, followed by the surviving second-list entries. Each
        ' entry is trimmed, empty ones are skipped, and each is followed by a comma that
        ' atStrRightIsDell removes from the end.
        For ii = 0 To pArry1.Length - 1
            pArry1(ii) = pArry1(ii).Trim
            If pArry1(ii) <> "" Then
                pAdd = pAdd & pArry1(ii) & ","
            End If
        Next

        For jj = 0 To pArry2.Length - 1
            pArry2(jj) = pArry2(jj).Trim
            If pArry2(jj) <> "" Then
                pAdd = pAdd & pArry2(jj) & ","
            End If
        Next

        Return atStrRightIsDell(pAdd, ",")

    End Function


    '--------------------------------------------------------------------------------
    '返信Mail本体作成
    '本文
    '   >示す [山田太郎：2006/6/15 ]
    '   >です
    '   >あるはず、[山田太郎：2006/6/12 ]
    '（本文を最後まで入れる）

    Public Function at返信Mail本体作成(ByVal SourceStr As String) As String
        Dim pWk As String
        Dim pArry() As String

        ' Splits only on CR+LF and prefixes every line with "> ", ending each with CR+LF. Empty
        ' input still yields one "> " line, and input that ends in CR+LF yields an extra empty
        ' quoted line.
        pArry = Split(SourceStr, vbCrLf)

        pWk = ""

        For ii = 0 To pArry.Length - 1
            pWk = pWk & "> " & pArry(ii) & vbCrLf
        Next

        Return pWk

    End Function


    '--------------------------------------------------------------------------------
    '雛形作成時の　ダブルクオーテーション '　"　'置き換え
    '   SrcStr,'^,"　'　置き換え
    '--------------------------------------------------------------------------------
    Public Function at雛形(ByVal SourceStr As String) As String

        at雛形 = atReplaceChar(SourceStr, "^", """")

    End Function

    '=================================================
    '前ゼロ指定 （通番）まで
    '=================================================
    Public Function at前ゼロ(ByVal pNo As Long, Optional ByVal p桁数 As Integer = 2, Optional ByVal p付加文字 As String = "0") As String
        Dim pMax As Long
        Dim pStr As String

        ' Largest value that fits the width, e.g. 99 for 2 digits or 999 for 3.
        pMax = 10 ^ p桁数 - 1

        pStr = ""
        ' Twenty fill characters go in front of the number before the right cut, so any width up
        ' to 20 has enough padding.
        pStr = pStr.PadRight(20, p付加文字)

        ' Values are clamped, not rejected: -5 becomes 0, and 123 with width 2 becomes 99.
        If pNo < 0 Then
            pNo = 0
        End If

        If pNo > pMax Then
            pNo = pMax
        End If

        ' With pNo 7, width 3 and fill "0", the padded text ends in ...0007, and the right cut
        ' gives "007".
        at前ゼロ = atStrRight(pStr & pNo.ToString, p桁数)

        Return at前ゼロ
    End Function


    ''' <summary>
    ''' The fixed-width wrappers pass the Integer on widened to Long and differ only in the width
    ''' they request.
    ''' </summary>
    Public Function at前ゼロ2(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 2, p付加文字)

    End Function

    Public Function at前ゼロ3(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 3, p付加文字)

    End Function

    Public Function at前ゼロ4(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 4, p付加文字)

    End Function

    Public Function at前ゼロ5(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 5, p付加文字)

    End Function

    Public Function at前ゼロ6(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 6, p付加文字)

    End Function

    Public Function at前ゼロ8(ByVal pNo As Integer, Optional ByVal p付加文字 As String = "0") As String

        Return at前ゼロ(pNo, 8, p付加文字)

    End Function

    ''' <summary>
    ''' Same clamping as at前ゼロ, but the fill is spaces, so 42 becomes six spaces followed by 42.
    ''' </summary>
    Public Function at前空白8(ByVal pNo As Integer) As String

        Return at前ゼロ(pNo, 8, " ")
    End Function


    ''' <summary>
    ''' Text already as wide as p桁数 or wider, as measured by atGetLengthSJis, is returned unchanged
    ''' and never cut. Shorter text is padded with spaces and cut to p桁数 through atCutString.
    ''' </summary>
    Public Function at後空白(ByVal pstr As String, ByVal p桁数 As Integer) As String
        Dim pLen As Integer

        pLen = atGetLengthSJis(pstr)
        If pLen >= p桁数 Then
            at後空白 = pstr
            Exit Function
        End If

        pstr = atCutString(pstr.PadRight(100), p桁数, Nothing)

        at後空白 = atCutString(pstr.PadRight(4), p桁数, Nothing)
    End Function


    '=================================================================================
    '現在の日付取得　
    ' 　引数:　
    ' 　　return: yyyymmdd形式(int)

    Public Function GetNowDateInt() As Integer

        ' The yyyymmdd value fits in an Integer, e.g. 20240615. Each of these functions reads the
        ' clock on its own, so a date and a time taken by two separate calls can straddle
        ' midnight.
        GetNowDateInt = atCInt(System.DateTime.Now.ToString("yyyyMMdd"))

    End Function
    '--------------------------------------------------------------------------------
    '現在の時間取得　
    ' 　引数:　
    ' 　　return: HHMMSS(int)


    Public Function atGetNowHHMMSS() As Integer
        ' Numeric form drops leading zeros: 09:05:03 becomes 90503. HH is the 24-hour clock.
        atGetNowHHMMSS = atCInt(System.DateTime.Now.ToString("HHmmss"))

    End Function
    '--------------------------------------------------------------------------------
    ' ロット番号取得　yymmdd_HHMMSS


    Public Function atGetLotNumber() As String
        atGetLotNumber = System.DateTime.Now.ToString("yyMMdd_HHmmss")
    End Function

    '=================================================================================
    '現在日時　取得　
    ' 　引数:　
    ' 　　return: yymmddhhmmss(string)
    '
    Public Function atGetNowStrYYMMDDHHMMSS() As String
        atGetNowStrYYMMDDHHMMSS = System.DateTime.Now.ToString("yyMMddHHmmss")

    End Function

    '--------------------------------------------------------------------------------
    ' yymmdd_hhmmss で返す


    Public Function atGetNowStrYYMMDD_HHMMSS() As String
        atGetNowStrYYMMDD_HHMMSS = System.DateTime.Now.ToString("yyMMdd_HHmmss")

    End Function

    ''' <summary>
    ''' Formats a given Date rather than the clock, using a four-digit year for 14 characters in
    ''' total.
    ''' </summary>
    Public Function atGetDateToStrYYYYMMDDHHMMSS(ByVal pDate As Date) As String

        atGetDateToStrYYYYMMDDHHMMSS = pDate.ToString("yyyyMMddHHmmss")

    End Function

    Public Function GetNowStrYymmddhhmm() As String
        GetNowStrYymmddhhmm = System.DateTime.Now.ToString("yyMMddHHmm")

    End Function

    Public Function atGetNowStrYYMMDD年取得(ByVal pYYMMDDHHMM As String) As Integer
        Dim pYY, pMM, pDD As String

        ' The first six characters are read as yy, mm and dd, and anything after them is ignored.
        ' Shorter text returns 0.
        If pYYMMDDHHMM.Length < 6 Then Return (0)

        pYY = atStrMid(pYYMMDDHHMM, 0, 2)       '年
        pMM = atStrMid(pYYMMDDHHMM, 2, 2)       '月
        pDD = atStrMid(pYYMMDDHHMM, 4, 2)       '日

        ' Each part is read with Val, which gives 0 for non-numeric text, so a bad month or day
        ' fails its range check and returns 0. The day is checked only against 31, not against the
        ' month.
        If Val(pYY) < 0 Or Val(pYY) > 99 Then Return (0)
        If Val(pMM) < 1 Or Val(pMM) > 12 Then Return (0)
        If Val(pDD) < 1 Or Val(pDD) > 31 Then Return (0)

        ' Always in the 2000s: "2406151230" becomes 20240615.
        atGetNowStrYYMMDD年取得 = 20000000 + Val(pYY) * 10000 + Val(pMM) * 100 + Val(pDD)

    End Function


    '=================================================================================
    '   current date string
    ' 　return: yy/mm/dd hh:mm:ss
    '
    Public Function atGet現在日時() As String
        ' In a custom .NET format, "/" and ":" are replaced by the current culture's date and time
        ' separators, so the separators follow the machine's culture.
        atGet現在日時 = System.DateTime.Now.ToString("yy/MM/dd HH:mm:ss")
    End Function

    Public Function atGetNowStrHHMMSS() As String
        Dim p = System.DateTime.Now.ToString("HHmmss")

        ' Guarantees exactly six characters, keeping leading zeros that the integer form
        ' atGetNowHHMMSS loses.
        Return atStrRight("000000" & p.Trim, 6)

    End Function

    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 から年度を求める　（年度の変わり目は 3月31日 とする)
    ':     20060401 ⇒ 2006　，　20070331 ⇒　2006　

    ':     pYYYYMMDD     :       西暦日付数値
    ':     戻り　           :       int:年度　
    '--------------------------------------------------------------------------------
    Public Function AtGetNendo(ByVal YYYYMMDD As Integer) As Integer
        Dim pYY, pMM As Integer

        ' Under Option Strict Off, the Double quotient is rounded into the Integer. For a valid
        ' date, the remainder is at most 1231, so the fraction stays below .5 and the result
        ' equals the truncated year and month.
        pYY = YYYYMMDD / 10000

        pMM = (YYYYMMDD Mod 10000) / 100
        ' The fiscal year starts in April: 20060401 gives 2006, and 20070331 has month 3 and gives
        ' 2006.
        If pMM >= 4 Then
            Return (pYY)
        Else
            Return (pYY - 1)
        End If

    End Function

    '--------------------------------------------------------------------------------
    '   桁数に応じて日付・日時文字列に整形する
    '       14桁 : yyyy/mm/dd hh:mm:ss
    '       12桁 : yy/mm/dd hh:mm:ss
    '       10桁 : yy/mm/dd hh:mm
    '        8桁 : yyyy/mm/dd
    '        6桁 : yy/mm/dd
    '       その他はそのまま返す
    Public Function 日時整形(ByVal pYYYYMMDDHHMMSS As String) As String

        pYYYYMMDDHHMMSS = pYYYYMMDDHHMMSS.Trim

        ' Only the trimmed length is checked. Digits are not validated, so any 8-character text
        ' gets slashes inserted, and lengths not listed come back trimmed but otherwise unchanged.
        Select Case pYYYYMMDDHHMMSS.Length

            Case 14       '(秒有)"yyyy/mm/dd　hh:mm:ss"

                Return FormatFullDateTime(pYYYYMMDDHHMMSS)


            Case 12       '(秒有)"yy/mm/dd　hh:mm:ss"

                Return YYMMDDHHMMSStoDate(pYYYYMMDDHHMMSS)

            Case 10     '(秒無) "yy/mm/dd　hh:mm"

                Return FormatShortDateTime(pYYYYMMDDHHMMSS)

            Case 8     '(秒無) "yyyy/mm/dd　"

                Return FormatFullDate(pYYYYMMDDHHMMSS)

            Case 6     '(秒無) "yy/mm/dd　"

                Return YYMMDDtoDate(pYYYYMMDDHHMMSS)

            Case Else

                Return pYYYYMMDDHHMMSS
        End Select

    End Function


    ''' <summary>
    ''' Each formatter trims its input, returns it as is when the length is wrong, and otherwise
    ''' inserts separators by fixed position, e.g. 20240615093000 becomes 2024/06/15 09:30:00.
    ''' </summary>
    Public Function FormatFullDateTime(ByVal pYYYYMMDDHHMMSS As String) As String

        pYYYYMMDDHHMMSS = pYYYYMMDDHHMMSS.Trim

        If pYYYYMMDDHHMMSS.Length <> 14 Then
            Return pYYYYMMDDHHMMSS
        End If

        Dim pWk2 As String
        pWk2 = ""
        pWk2 = pWk2 & pYYYYMMDDHHMMSS.Substring(0, 4) & "/" &
            pYYYYMMDDHHMMSS.Substring(4, 2) & "/" &
            pYYYYMMDDHHMMSS.Substring(6, 2) & " "
        pWk2 = pWk2 & pYYYYMMDDHHMMSS.Substring(8, 2) & ":" &
            pYYYYMMDDHHMMSS.Substring(10, 2) & ":" &
            pYYYYMMDDHHMMSS.Substring(12, 2)

        Return pWk2

    End Function
    Public Function YYMMDDHHMMSStoDate(ByVal pYYMMDDHHMMSS As String) As String

        pYYMMDDHHMMSS = pYYMMDDHHMMSS.Trim

        If pYYMMDDHHMMSS.Length <> 12 Then
            Return pYYMMDDHHMMSS
        End If

        Dim pWk2 As String
        pWk2 = ""
        pWk2 = pWk2 & pYYMMDDHHMMSS.Substring(0, 2) & "/" &
            pYYMMDDHHMMSS.Substring(2, 2) & "/" &
            pYYMMDDHHMMSS.Substring(4, 2) & " "
        pWk2 = pWk2 & pYYMMDDHHMMSS.Substring(6, 2) & ":" &
            pYYMMDDHHMMSS.Substring(8, 2) & ":" &
            pYYMMDDHHMMSS.Substring(10, 2)

        Return pWk2


    End Function

    Public Function FormatShortDateTime(ByVal pYYMMDDHHMM As String) As String

        pYYMMDDHHMM = pYYMMDDHHMM.Trim

        If pYYMMDDHHMM.Length <> 10 Then
            Return pYYMMDDHHMM
        End If

        Dim pWk2 As String
        pWk2 = ""
        pWk2 = pWk2 & pYYMMDDHHMM.Substring(0, 2) & "/" &
            pYYMMDDHHMM.Substring(2, 2) & "/" &
            pYYMMDDHHMM.Substring(4, 2) & " "

        pWk2 = pWk2 & pYYMMDDHHMM.Substring(6, 2) & ":" & pYYMMDDHHMM.Substring(8, 2)

        Return pWk2

    End Function

    Public Function FormatFullDate(ByVal pYYMMDDHHMMSS As String) As String

        pYYMMDDHHMMSS = pYYMMDDHHMMSS.Trim

        If pYYMMDDHHMMSS.Length <> 8 Then
            Return pYYMMDDHHMMSS
        End If

        Dim pWk2 As String
        pWk2 = ""
        pWk2 = pWk2 & pYYMMDDHHMMSS.Substring(0, 4) & "/" &
            pYYMMDDHHMMSS.Substring(4, 2) & "/" &
            pYYMMDDHHMMSS.Substring(6, 2)

        Return pWk2

    End Function
    Public Function YYMMDDtoDate(ByVal pYYMMDDHHMMSS As String) As String

        pYYMMDDHHMMSS = pYYMMDDHHMMSS.Trim

        If pYYMMDDHHMMSS.Length <> 6 Then
            Return pYYMMDDHHMMSS
        End If

        Dim pWk2 As String
        pWk2 = ""
        pWk2 = pWk2 & pYYMMDDHHMMSS.Substring(0, 2) & "/" &
            pYYMMDDHHMMSS.Substring(2, 2) & "/" &
            pYYMMDDHHMMSS.Substring(4, 2)

        Return pWk2
    End Function

    ''' <summary>
    ''' "yymmddhhmmss"　⇒ 　"yy/mm/dd HH:mm:ss"　（12桁以外はそのまま返す）
    ''' </summary>
    Public Function FormatTwelveDigitDateTime(ByVal pyymmddhhmmss As String) As String

        pyymmddhhmmss = pyymmddhhmmss.Trim

        If pyymmddhhmmss.Length <> 12 Then
            Return pyymmddhhmmss
        End If

        Dim pWk2 As String
        pWk2 = pyymmddhhmmss.Substring(0, 2) & "/" &
            pyymmddhhmmss.Substring(2, 2) & "/" &
            pyymmddhhmmss.Substring(4, 2) & " " &
            pyymmddhhmmss.Substring(6, 2) & ":" &
            pyymmddhhmmss.Substring(8, 2) & ":" &
            pyymmddhhmmss.Substring(10, 2)

        Return pWk2

    End Function


    '正常判断

    Public Function atIsDate(ByVal YYYYMMDD As Integer) As Boolean
        Dim pYY, pMM, pDD As Integer

        ' The split relies on rounded division. A round-up only happens when the last two digits
        ' are 50 or more, which the day check rejects anyway. For example, 20240230 becomes 2024,
        ' 2 and 30, and fails because February 2024 has 29 days.
        pYY = YYYYMMDD / 10000
        pMM = (YYYYMMDD Mod 10000) / 100
        pDD = YYYYMMDD Mod 100

        Return atIsDate(pYY, pMM, pDD)

    End Function

    Public Function atIsDate(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal iDay As Integer) As Boolean
        Dim LDaysInMonth As Integer

        ' Year and month are range-checked first, against 1 to 9999 and 1 to 12, because
        ' DaysInMonth throws for values outside those ranges.
        If Date.MinValue.Year <= iYear And iYear <= Date.MaxValue.Year Then
        Else
            Return (False)
        End If

        If Date.MinValue.Month <= iMonth And iMonth <= Date.MaxValue.Month Then
        Else
            Return (False)
        End If

        ' Leap years are handled here: February gives 29 in 2024 and 28 in 2023.
        LDaysInMonth = System.DateTime.DaysInMonth(iYear, iMonth)

        If Date.MinValue.Day <= iDay And iDay <= LDaysInMonth Then
        Else
            Return (False)
        End If

        Return (True)

    End Function


    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 を 曜日に変換
    ':     日付は西暦日付数値(int),日付リテラル(#mm/dd/yyyy#)
    ':     pYYYYMMDD     :       西暦日付数値
    ':                   :       戻り　int:曜日　(日:1,月..土:7)
    '--------------------------------------------------------------------------------
    Public Function at曜日判断(ByVal YYYYMMDD As Integer) As Integer
        ' The integer is turned into "#m/d/yyyy#" text and parsed with Date.Parse, so the result
        ' depends on how Parse reads that text. Weekday with its default numbering gives Sunday 1
        ' to Saturday 7.
        Dim pDat As Date
        pDat = Date.Parse(at日付リテラル(YYYYMMDD))

        at曜日判断 = Weekday(pDat)

        Return at曜日判断

    End Function

    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 から曜日名称 を返す　
    ':     日付は西暦日付数値(int),日付リテラル(#mm/dd/yyyy#)
    ':     pYYYYMMDD     :       西暦日付数値
    ':                   :       曜日(日:1,月..土:7)
    '--------------------------------------------------------------------------------
    Public Function at曜日名称(ByVal YYYYMMDD As Integer) As String
        Dim pDat As Date
        pDat = Date.Parse(at日付リテラル(YYYYMMDD))

        ' The day name comes from the current culture, so its language follows the machine
        ' settings.
        at曜日名称 = WeekdayName(Weekday(pDat))
        Return at曜日名称

    End Function

    ''' <summary>
    ''' Decodes a holiday bit pattern into one flag per day plus holidays. For example, 193 is 1 +
    ''' 64 + 128 and sets Sunday, Saturday and holiday, with all others False. Every ByRef flag is
    ''' overwritten, including those that become False.
    ''' </summary>
    Public Sub at休日パタン表示(ByVal p休日パタン As Integer,
                  ByRef pCk日 As Boolean, ByRef pCk月 As Boolean, ByRef pCk火 As Boolean,
                  ByRef pCk水 As Boolean, ByRef pCk木 As Boolean, ByRef pCk金 As Boolean,
                  ByRef pCk土 As Boolean, ByRef pCk祝 As Boolean)

        If (p休日パタン And 1) > 0 Then pCk日 = True Else pCk日 = False
        If (p休日パタン And 2) > 0 Then pCk月 = True Else pCk月 = False
        If (p休日パタン And 4) > 0 Then pCk火 = True Else pCk火 = False
        If (p休日パタン And 8) > 0 Then pCk水 = True Else pCk水 = False
        If (p休日パタン And Is休日木曜日) > 0 Then pCk木 = True Else pCk木 = False
        If (p休日パタン And Is休日金曜日) > 0 Then pCk金 = True Else pCk金 = False
        If (p休日パタン And Is休日土曜日) > 0 Then pCk土 = True Else pCk土 = False

        If (p休日パタン And Is休日祝祭日) > 0 Then pCk祝 = True Else pCk祝 = False

    End Sub

    Public Sub at休日パタン戻し(ByRef p休日パタン As Integer,
                  ByVal pCk日 As Boolean, ByVal pCk月 As Boolean, ByVal pCk火 As Boolean,
                  ByVal pCk水 As Boolean, ByVal pCk木 As Boolean, ByVal pCk金 As Boolean,
                  ByVal pCk土 As Boolean, ByVal pCk祝 As Boolean)

        ' The pattern is cleared first, so the incoming value is ignored and only the eight flags
        ' decide the result. This is the inverse of at休日パタン表示, so 193 round-trips.
        p休日パタン = 0

        If pCk日 = True Then p休日パタン = p休日パタン Or 1
        If pCk月 = True Then p休日パタン = p休日パタン Or 2
        If pCk火 = True Then p休日パタン = p休日パタン Or 4
        If pCk水 = True Then p休日パタン = p休日パタン Or 8
        If pCk木 = True Then p休日パタン = p休日パタン Or Is休日木曜日
        If pCk金 = True Then p休日パタン = p休日パタン Or Is休日金曜日
        If pCk土 = True Then p休日パタン = p休日パタン Or Is休日土曜日

        If pCk祝 = True Then p休日パタン = p休日パタン Or Is休日祝祭日

    End Sub

    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 を 日付文字列へ変換する
    ':     西暦日付数値;20060813　と同じ
    ':      :     2006/08/13　（p前ゼロFG:True)
    ':                      : 2006/8/13
    ':     YYYYMMDD : int
    '--------------------------------------------------------------------------------
    Public Function atCnvStrDate(ByVal YYYYMMDD As Integer, Optional ByVal p前ゼロFG As Boolean = True) As String
        Dim pYY, pMM, pDD As Integer

        pYY = YYYYMMDD / 10000
        pMM = (YYYYMMDD Mod 10000) / 100
        pDD = YYYYMMDD Mod 100

        ' Zero or negative input gives a blank template of the same width as a real yyyy/MM/dd
        ' date instead of a date.
        If YYYYMMDD < 1 Then
            Return ("    /  /  ")

        End If


        ' 20060813 gives 2006/08/13 when padded and 2006/8/13 when unpadded.
        If p前ゼロFG = True Then
            Return (pYY.ToString & "/" & at前ゼロ2(pMM) & "/" & at前ゼロ2(pDD))

        Else
            Return (pYY.ToString & "/" & pMM.ToString & "/" & pDD.ToString)

        End If

    End Function

    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 を 日付リテラルへ変換する
    ':     西暦日付数値;20060813　と同じ
    ': 　   引数:     YYYYMMDD    :int
    ':  　  返値:     #8/13/2006#
    '--------------------------------------------------------------------------------
    Public Function at日付リテラル(ByVal YYYYMMDD As Integer) As String
        Dim pYY, pMM, pDD As Integer

        pYY = YYYYMMDD / 10000
        pMM = (YYYYMMDD Mod 10000) / 100
        pDD = YYYYMMDD Mod 100

        ' No validation is done, so 0 gives #0/0/0#. at曜日判断, at曜日名称, at日付計算 and at月計算 all parse
        ' this text.
        Return ("#" & pMM.ToString & "/" & pDD.ToString & "/" & pYY.ToString & "#")

    End Function

    '--------------------------------------------------------------------------------
    ':     西暦形式の日付 を 日付数値へ変換する　
    ':      :     2006/08/13 ⇒ 20060813 
    ':     p西暦日付文字   : String
    ': 　   返値:          : 20060813 (int)
    '--------------------------------------------------------------------------------
    Public Function atIntDate(ByVal p西暦日付文字 As String) As Integer
        Dim pYY, pMM, pDD As String
        Dim pWk As String

        ' The year is taken before the first "/", the month between the first and second, and the
        ' day after the last, so 2006/08/13 gives 20060813.
        pYY = atStrSpritLeft(p西暦日付文字, "/")
        pWk = atStrSpritRight(p西暦日付文字, "/")

        pMM = atStrSpritLeft(pWk, "/")
        pDD = atStrSpritLastRight(pWk, "/")

        Return (atCInt(pYY) * 10000 + atCInt(pMM) * 100 + atCInt(pDD))

    End Function

    ''' <summary>
    ''' Keeps only the digits, in order, and returns them as text: 2006/08/13 becomes "20060813".
    ''' </summary>
    Public Function atIntDateStr(ByVal p西暦日付文字 As String) As String

        Dim pWk As String = ""
        Dim pChar As String = ""

        For ii = 0 To p西暦日付文字.Length - 1

            pChar = p西暦日付文字.Substring(ii, 1)
            If pChar >= "0" And pChar <= "9" Then
                pWk = pWk & pChar
            End If
        Next

        Return pWk

    End Function


    ''' <summary>
    ''' Accepts "#" wrappers and any non-digit separator. With option 1, 06/8/13 becomes 20060813.
    ''' Option 2 reads M/D/Y and option 3 reads D/M/Y. Any other option treats a third field over 99
    ''' as a four-digit year in M/D/Y order, so 8/13/2006 becomes 20060813, and otherwise reads
    ''' Y/M/D.
    ''' </summary>
    Public Function atDateStrToInt(ByVal p西暦日付文字 As String, Optional ByVal pOption As Integer = 1) As Integer

        ' 西暦形式の日付 を 日付数値へ変換する
        ' :2006/08/13 ⇒ 20060813
        ' :2006-8-13  ⇒ 20060813
        '   p西暦日付文字   : String "##"付き
        '   返値 :       20060813 (int)  ２桁年補正

        Dim pDate() As String = {"", "", "", ""}
        Dim ii As Integer
        Dim pC As Integer
        Dim pChar As String

        Dim pYY, pMM, pDD As Integer


        pC = 0
        pChar = ""
        pMM = 0
        pYY = 0
        pDD = 0

        '左右の "#" 削除
        p西暦日付文字 = atStrRightIsDell(p西暦日付文字, "#")
        p西暦日付文字 = atStrLeftIsDell(p西暦日付文字, "#")

        ' Each character that is neither a digit nor a space starts the next field, so consecutive
        ' separators leave an empty field. Spaces stay inside the current field.
        For ii = 0 To p西暦日付文字.Length - 1

            pChar = p西暦日付文字.Substring(ii, 1)
            If (pChar >= "0" And pChar <= "9") Or pChar = " " Then
                pDate(pC) = pDate(pC) & pChar
            Else
                ' pDate has four slots, so text with more than three separators runs past the end
                ' of the array and throws.
                pC = pC + 1
            End If
        Next

        '先頭の項目がない場合
        If pDate(0).Trim = "" Then Return 0

        Select Case pOption
            Case 1      'YY/MM/DD
                pYY = atCInt(pDate(0))
                pMM = atCInt(pDate(1))
                pDD = atCInt(pDate(2))
                pYY = CorrectTwoDigitYear(pYY)


            Case 2          'MM/DD/YY

                pYY = atCInt(pDate(2))
                pMM = atCInt(pDate(0))
                pDD = atCInt(pDate(1))
                pYY = CorrectTwoDigitYear(pYY)

            Case 3          'DD/MM/YY

                pYY = atCInt(pDate(2))
                pMM = atCInt(pDate(1))
                pDD = atCInt(pDate(0))
                pYY = CorrectTwoDigitYear(pYY)

            Case Else   'YY/MM/DD MM/DD/YY DD/MM/YY 
                If atCInt(pDate(2)) > 99 Then

                    pYY = atCInt(pDate(2))
                    pMM = atCInt(pDate(0))
                    pDD = atCInt(pDate(1))
                    pYY = CorrectTwoDigitYear(pYY)

                Else

                    pYY = atCInt(pDate(0))
                    pMM = atCInt(pDate(1))
                    pDD = atCInt(pDate(2))
                    pYY = CorrectTwoDigitYear(pYY)
                End If

        End Select

        ' A single unseparated field becomes a large year value. For example, 20060813 stays
        ' 20060813, and 200608 is multiplied by 100 to give 20060800.
        If pYY < 10000 Then
            Return (pYY * 10000 + pMM * 100 + pDD)
        ElseIf pYY >= 10000 And pYY < 1000000 Then
            Return (pYY * 100)
        Else
            Return (pYY)

        End If


    End Function

    ''' <summary>
    ''' Expands two-digit years around a pivot of 60: 59 becomes 2059 and 60 becomes 1960. Values
    ''' over 99 pass through unchanged.
    ''' </summary>
    Public Function CorrectTwoDigitYear(ByVal pYY As Integer) As Integer

        '0<= pYY <60 ⇒ pYY += 2000
        If pYY > 99 Then
            Return pYY
        End If

        If pYY >= 60 Then
            Return 1900 + pYY
        Else
            Return 2000 + pYY
        End If

    End Function


    '--------------------------------------------------------------------------------
    ':     前なし西暦形式の日付　20060813 を 日付計算　する
    ':     西暦日付数値;20060813　   
    ':     YYYYMMDD     : int
    ':      p日数        : int
    ': 　   返値:20060813
    '--------------------------------------------------------------------------------
    Public Function at日付計算(ByVal YYYYMMDD As Integer, ByVal p日数 As Integer) As Integer
        ' Parses the literal, adds days, which may be negative, and returns yyyyMMdd: 20241231
        ' plus 1 gives 20250101.
        Dim pD As Date

        pD = Date.Parse(at日付リテラル(YYYYMMDD))
        pD = pD.AddDays(p日数)

        at日付計算 = (atCInt(pD.ToString("yyyyMMdd")))

        Return at日付計算

    End Function

    ''' <summary>
    ''' AddMonths clamps to the last day of the target month, so 20240131 plus 1 month gives
    ''' 20240229.
    ''' </summary>
    Public Function at月計算(ByVal YYYYMMDD As Integer, ByVal p月数 As Integer) As Integer
        Dim pD As Date

        pD = Date.Parse(at日付リテラル(YYYYMMDD))
        pD = pD.AddMonths(p月数)

        at月計算 = (atCInt(pD.ToString("yyyyMMdd")))

        Return at月計算

    End Function


End Class
