' Classifies SQL text and free-form input by looking for keywords, splits scripts at semicolons,
' works out a database kind code from a connection string, and reshapes connection strings for
' display or lookup. The keyword checks uppercase the text and pad it with spaces, so a keyword
' counts only as a whole, space-delimited word. A label written before the "::" separator is cut
' off first by AtSQL_SQL文取出 or AtSQL_接続文字列整形, and AtSQL_ProviderCut builds on the latter. Masking
' runs PWD置換main, which calls MaskKeywordValue again and again, each time starting just past the
' last match, until it returns 0.
Partial Public Class CommonUtilities

#Region "Const"

    ''' <summary>
    ''' Separator between a label and the SQL or connection string after it, as in "LIST::SELECT 1";
    ''' the helpers take the text that starts two characters after its first occurrence.
    ''' </summary>
    Public Const cラベル区切 As String = "::"
    ''' <summary>
    ''' Kind code returned when no known database is recognised from the connection string.
    ''' </summary>
    Public Const cDBtype_その他 As Integer = 79
    ''' <summary>
    ''' Statement kind that remains when the first word is none of the known commands and the text
    ''' is not a plain select.
    ''' </summary>
    Public Const cSQL文種別other As Integer = 999

#End Region

#Region "SQL"

    ''' <summary>
    ''' Returns 0 only when the statement starts with SELECT, has no listed keyword after its first
    ''' word and holds no inner semicolon; otherwise it returns 1. Every finding is appended to
    ''' x更新可能理由. pSQL文種別 becomes 1 for a select, 2 for a select into, 3 to 11 or cSQL文種別SP_その他命令 for
    ''' a leading command, and cSQL文種別other otherwise.
    ''' </summary>
    Public Function AtSQL_SQL文危険判定(ByVal SQL As String, ByRef pSQL文種別 As Integer, ByRef pSelectFG As Boolean, ByRef pIntoFG As Boolean, ByRef p危険FG As Boolean, ByRef p複数判断 As Boolean, ByRef x更新可能理由 As String) As Integer
        ' Starts as "not allowed", so only the last branch can clear it.
        AtSQL_SQL文危険判定 = 1 'エラーの場合

        x更新可能理由 = ""
        pSQL文種別 = 0 'cSQL文種別 なし
        ' Uppercasing comes first so that every later InStr test ignores case; AtSQL_SQL文取出 also
        ' drops the label and one trailing semicolon before the comments are cut.
        SQL = Trim(AtSQL_CommentCut(AtSQL_SQL文取出(AtSQL_復元CRLF(UCase(SQL)))))

        'ラップ
        SQL = atSQLInj_単語調査_前加工(SQL, "'", True).Trim

        'Select かどうか
        Dim n As Integer
        ' InStr is 1-based, so n = 1 means the statement begins with SELECT; "WITH X AS (SELECT
        ' ...)" gives n > 1, so pSelectFG is False and a reason is noted.
        n = InStr(SQL, "SELECT ")
        If n > 0 Then 'selectで始まる
            If n = 1 Then
                pSelectFG = True
            Else
                pSelectFG = False
                x更新可能理由 = x更新可能理由 & " (Selectで始まらない文)"
            End If
        Else
            pSelectFG = False
        End If

        p危険FG = False
        pIntoFG = False

        ' Each leading-command test below can overwrite this value; only one keyword can sit at
        ' position 1, so at most one of them applies.
        pSQL文種別 = cSQL文種別other 'error中
        n = InStr(SQL, " INTO ")
        If n > 0 Then
            pIntoFG = True
            x更新可能理由 = x更新可能理由 & " 含(into)"
        End If

        'Create文かどうか判断
        SQL = " " & SQL
        n = InStr(SQL, " CREATE ")
        If n = 1 Then
            pSQL文種別 = 3 'Create
        End If
        n = InStr(SQL, " INSERT ")
        If n = 1 Then
            pSQL文種別 = 4 'Insert
        End If
        n = InStr(SQL, " UPDATE ")
        If n = 1 Then
            pSQL文種別 = 5 'UPDATE
        End If
        n = InStr(SQL, " DELETE ")
        If n = 1 Then
            pSQL文種別 = 6 'Delete
        End If
        n = InStr(SQL, " TRUNCATE ")
        If n = 1 Then
            pSQL文種別 = 7 'Truncate
        End If
        n = InStr(SQL, " DROP ")
        If n = 1 Then
            pSQL文種別 = 8 'DROP
        End If
        n = InStr(SQL, " EXECUTE ")
        If n = 1 Then
            pSQL文種別 = 9 'EXECUTE
        End If
        n = InStr(SQL, " SP_RENAME ")
        If n = 1 Then
            pSQL文種別 = 10 'SP_RENAME
        End If
        n = InStr(SQL, " SP_DETACH_DB ")
        If n = 1 Then
            pSQL文種別 = 11 'SP_DETACH_DB
        End If

        n = InStr(SQL, " ALTER ")
        If n = 1 Then
            pSQL文種別 = cSQL文種別SP_その他命令
        End If
        n = InStr(SQL, " GRANT ")
        If n = 1 Then
            pSQL文種別 = cSQL文種別SP_その他命令
        End If
        n = InStr(SQL, " VACUUM ")
        If n = 1 Then
            pSQL文種別 = cSQL文種別SP_その他命令
        End If
        n = InStr(SQL, " RENAME ")
        If n = 1 Then
            pSQL文種別 = cSQL文種別SP_その他命令
        End If

        '先頭の命令語を消去
        SQL = SQL.Trim()
        ' n is the zero-based index of the first space, which equals the length of the first word,
        ' e.g. 6 for "SELECT A FROM T"; passing it to atStrLeftDell takes the leading command off
        ' so it is not reported as a dangerous word below.
        n = SQL.IndexOf(" ")
        SQL = atStrLeftDell(SQL, n).Trim()
        SQL = " " & SQL & " "  '左右空白: a keyword at the very end is found too

        '危険な単語が含まれているか判断
        n = InStr(SQL, " CREATE ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(CREATE)"
        End If
        n = InStr(SQL, " INSERT ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(INSERT)"
        End If
        n = InStr(SQL, " UPDATE ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(UPDATE)"
        End If
        n = InStr(SQL, " DELETE ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(DELETE)"
        End If
        n = InStr(SQL, " TRUNCATE ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(TRUNCATE)"
        End If
        n = InStr(SQL, " DROP ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(DROP)"
        End If
        n = InStr(SQL, " EXECUTE ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(EXECUTE)"
        End If
        n = InStr(SQL, " EXEC ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(EXEC)"
        End If
        n = InStr(SQL, " SP_RENAME ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(SP_RENAME)"
        End If
        n = InStr(SQL, " SP_DETACH_DB ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(SP_DETACH_DB)"
        End If
        ' No trailing space is required here, so any word that starts with XP_ matches.
        n = InStr(SQL, " XP_")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(XP_)"
        End If

        n = InStr(SQL, " ALTER ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(ALTER)"
        End If
        n = InStr(SQL, " GRANT ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(GRANT)"
        End If
        n = InStr(SQL, " VACUUM ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(VACUUM)"
        End If
        n = InStr(SQL, " RENAME ")
        If n > 0 Then
            p危険FG = True
            x更新可能理由 = x更新可能理由 & " 含(RENAME)"
        End If


        '複数SQL文チェック
        n = InStr(SQL, ";") '; の場所
        If n = 0 Or n = Len(SQL) Then  '; が見つからなかった,; が末尾にある
            p複数判断 = False
        Else
            p複数判断 = True
            x更新可能理由 = x更新可能理由 & " 含(複数のSQL文を含む)"
        End If

        '結果の出力
        If p複数判断 Then
            AtSQL_SQL文危険判定 = 1
            x更新可能理由 = x更新可能理由 & "【結論：複数のＳＱＬ文から構成されている】"
        Else
            ' Kinds 1 and 2 are set only for a single statement that begins with SELECT.
            If pSelectFG = True And pIntoFG = False Then
                pSQL文種別 = 1 'Select
            ElseIf pSelectFG = True And pIntoFG = True Then
                pSQL文種別 = 2 'SELECTINTO
            End If

            ' A select still fails when any listed keyword turned up after its first word, e.g.
            ' "SELECT * INTO T2 FROM T" passes, but "SELECT EXEC ..." does not.
            If pSelectFG = False Then
                AtSQL_SQL文危険判定 = 1
                x更新可能理由 = x更新可能理由 & "【結論：Select で始まっていない】"
            ElseIf p危険FG = True Then
                AtSQL_SQL文危険判定 = 1
                x更新可能理由 = x更新可能理由 & "【結論：Select で始まっているが、それ以後に、危険な単語が含まれている。】"
            Else
                AtSQL_SQL文危険判定 = 0
            End If
        End If

    End Function

    ''' <summary>
    ''' ＩＤに使用する値に対して、英数＿に適合していないパターンについて判定
    ''' </summary>
    ''' <param name="pInStr">判定文字</param>
    ''' <param name="p不正文字">英数＿に適合していない文字</param>
    ''' <returns>[True]英数＿に適合していない文字を検出し場合に、True を設定
    ''' </returns>
    Public Function AtSQL_ID入力項目危険チェック(ByVal pInStr As String, ByRef p不正文字 As String) As Boolean
        ' Runs the three-argument overload and discards the filtered string; True means at least
        ' one character was rejected.
        Dim pAnsStr As String
        pAnsStr = ""
        Return AtSQL_ID入力項目危険チェック(pInStr, p不正文字, pAnsStr)
    End Function

    ''' <summary>
    ''' ＩＤに使用する値から、英数＿に適合している文字を取り出す
    ''' </summary>
    ''' <param name="pInStr">判定文字</param>
    ''' <returns>英数＿に適合している文字
    ''' </returns>
    Public Function AtSQL_ID入力項目危険チェック(ByVal pInStr As String) As String
        ' Runs the three-argument overload and returns only the characters it kept.
        Dim pAnsFG As Boolean
        Dim pAnsStr As String
        Dim p不正文字str As String = ""
        pAnsStr = ""

        pAnsFG = AtSQL_ID入力項目危険チェック(pInStr, p不正文字str, pAnsStr)
        Return pAnsStr

    End Function
    ''' <summary>
    ''' Walks the input one character at a time, keeping underscore, a to z, A to Z and 0 to 9 in
    ''' pAnsStr and appending every other character to p不正文字. "ab-c 1" gives pAnsStr "abc1", p不正文字
    ''' "- " and True; an empty string gives False with both outputs empty. pInStr must not be
    ''' Nothing, because its Length is read.
    ''' </summary>
    Public Function AtSQL_ID入力項目危険チェック(ByVal pInStr As String, ByRef p不正文字 As String, ByRef pAnsStr As String) As Boolean
        Dim pCh As String = ""
        Dim pAnsFG = False
        p不正文字 = ""
        pAnsStr = ""
        Dim i As Integer
        For i = 0 To pInStr.Length - 1
            pCh = pInStr.Substring(i, 1)
            Select Case pCh
                Case "_"
                    pAnsStr = pAnsStr & pCh
                Case "a" To "z"
                    pAnsStr = pAnsStr & pCh
                Case "A" To "Z"
                    pAnsStr = pAnsStr & pCh
                Case "0" To "9"
                    pAnsStr = pAnsStr & pCh
                Case Else
                    pAnsFG = True
                    p不正文字 = p不正文字 & pCh
            End Select
        Next
        Return pAnsFG
    End Function

    ''' <summary>
    ''' 入力項目の危険判定。    入力不正要素を調査
    ''' </summary>
    ''' <param name="pInStr"></param>
    ''' <param name="p危険理由"></param>
    Public Function AtSQL_入力項目危険チェック(ByVal pInStr As String, ByRef p危険理由 As String) As Boolean
        Dim n As Integer = 0
        Dim rFG As Boolean = False

        p危険理由 = ""
        ' Nothing is treated as harmless: False with an empty reason.
        If pInStr Is Nothing Then
            Return False    '危険項目はなし
        End If
        '危険文字を置換
        pInStr = atReplaceLS(pInStr, "(", " ")
        pInStr = atReplaceLS(pInStr, ")", " ")
        pInStr = atReplaceLS(pInStr, vbCr, " ")
        pInStr = atReplaceLS(pInStr, vbLf, " ")
        pInStr = atReplaceLS(pInStr, vbTab, " ")
        pInStr = atReplaceLS(pInStr, ";", " ")
        pInStr = atReplaceLS(pInStr, "--", " ")
        pInStr = atReplaceLS(pInStr, "'", " ")
        pInStr = atReplaceLS(pInStr, "|", " ")
        ' Padding both ends lets a keyword match at the very start or end; e.g. "x or y" becomes "
        ' X OR Y ". OR and AND are tested here, but not in AtSQL_SQL文危険判定.
        pInStr = " " & pInStr.ToUpper().Trim() & " "       '左空白を追加

        n = InStr(pInStr, " OR ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(OR)"
        End If
        n = InStr(pInStr, " AND ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(AND)"
        End If

        'Create文かどうか判断
        n = InStr(pInStr, " CREATE ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(CREATE)"
        End If
        n = InStr(pInStr, " INSERT ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(INSERT)"
        End If
        n = InStr(pInStr, " UPDATE ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(UPDATE)"
        End If
        n = InStr(pInStr, " DELETE ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(DELETE)"
        End If
        n = InStr(pInStr, " TRUNCATE ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(TRUNCATE)"
        End If
        n = InStr(pInStr, " DROP ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(DROP)"
        End If
        n = InStr(pInStr, " EXECUTE ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(EXECUTE)"
        End If
        n = InStr(pInStr, " EXEC ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(EXEC)"
        End If
        n = InStr(pInStr, " SP_RENAME ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(SP_RENAME)"
        End If
        n = InStr(pInStr, " SP_DETACH_DB ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(SP_DETACH_DB)"
        End If
        n = InStr(pInStr, " XP_")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(XP_)"
        End If
        n = InStr(pInStr, " ALTER ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(ALTER)"
        End If
        n = InStr(pInStr, " GRANT ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(GRANT)"
        End If
        n = InStr(pInStr, " VACUUM ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(VACUUM)"
        End If
        n = InStr(pInStr, " RENAME ")
        If n > 0 Then
            rFG = True
            p危険理由 = p危険理由 & " 含(RENAME)"
        End If
        Return rFG
    End Function

#End Region

    ''' <summary>
    ''' Looks only at the driver name between "{" and "}", and the order of the tests decides ties.
    ''' "{SQL Server}" gives 2; "{MySQL ODBC Driver}" has SQL but not SERVER, so it falls through to
    ''' 5. "{PostgreSQL Unicode}" reaches 6. Codes: 1 Access, 2 SQL Server, 3 Oracle, 5 MySQL, 6
    ''' PostgreSQL, 8 Excel, 9 text, 10 SQLite, 7 any other DSN, otherwise cDBtype_その他.
    ''' </summary>
    Public Function AtSQL_DB種別判断ODBC(ByVal pCnStr As String) As Integer
        Dim pTmp As String = ""
        Dim pSh As Integer
        Dim pSh2 As Integer
        Dim pErr As Integer
        Dim tr As String = ""

        pSh = -1
        pSh2 = -1
        pErr = -1

        pCnStr = pCnStr.ToUpper

        pTmp = pCnStr
        pTmp = atStrSpritRight(pTmp, "{") '{より右側を取り出し
        pTmp = atStrSpritLeft(pTmp, "}") '}より左側を取り出し

        ' Access is tested before Excel and text, which also need MICROSOFT, so a driver name
        ' holding both ACCESS and EXCEL gives 1.
        pSh = pTmp.IndexOf("MICROSOFT") 'アクセス
        pSh2 = pTmp.IndexOf("ACCESS")
        If pSh >= 0 And pSh2 >= 0 Then
            Return 1 'Access
        End If
        pSh = pTmp.IndexOf("SQL") 'SqlServer
        pSh2 = pTmp.IndexOf("SERVER")
        If pSh >= 0 And pSh2 >= 0 Then
            Return 2 'SqlServer
        End If
        pSh = pTmp.IndexOf("MYSQL") 'MYSQL
        If pSh >= 0 Then
            Return 5 'MYSQL
        End If
        pSh = pTmp.IndexOf("ORACLE") 'orcle系
        If pSh >= 0 Then
            Return 3 'Orcle
        End If
        pSh = pTmp.IndexOf("MICROSOFT")  'ExcelODBC
        pSh2 = pTmp.IndexOf("EXCEL")
        If pSh >= 0 And pSh2 >= 0 Then
            Return 8 'excel
        End If
        pSh = pTmp.IndexOf("MICROSOFT")  'テキストODBC
        pSh2 = pTmp.IndexOf("TEXT")
        If pSh >= 0 And pSh2 >= 0 Then
            Return 9 'csv
        End If
        pSh = pTmp.IndexOf("POSTGRESQL")  'PosgreSQL（PG）
        If pSh >= 0 Then
            Return 6 'Postgres
        End If
        ' SQLITE and DSN are searched in the whole connection string, not just the driver name.
        pSh = pCnStr.IndexOf("SQLITE")  '[ "SQLITE" ]
        If pSh >= 0 Then
            Return 10 'SQLITE
        End If
        pSh = pCnStr.IndexOf("DSN") 'ODBC
        If pSh >= 0 Then
            Return 7 'other
        End If

        Return cDBtype_その他
    End Function

    ''' <summary>
    ''' Returns 2 whatever the connection string holds.
    ''' </summary>
    Public Function AtSQL_DB種別判断SqlClient(ByVal ConnectionString As String) As Integer
        Return 2 'SqlServer
    End Function


    ''' <summary>
    ''' All comparisons ignore case through CompareMethod.Text, and the first provider found wins.
    ''' "Provider=MSDASQL;Driver={MySQL...}" gives 7, not 5, because MSDASQL is tested first.
    ''' </summary>
    Public Function AtSQL_DB種別判断OleDB(ByVal ConnectionString As String) As Integer
        Dim pPos As Integer
        Dim pDB種別 As Integer = cDBtype_その他

        pPos = InStr(1, ConnectionString, "Microsoft.Jet.OLEDB", CompareMethod.Text)
        If pPos > 0 Then 'アクセス
            Return 1
        End If
        pPos = InStr(1, ConnectionString, "MSDASQL", CompareMethod.Text)
        If pPos > 0 Then 'ODBC
            Return 7
        End If
        pPos = InStr(1, ConnectionString, "SQLOLEDB", CompareMethod.Text)
        If pPos > 0 Then 'sql
            Return 2
        End If
        pPos = InStr(1, ConnectionString, "MSDAORA", CompareMethod.Text)
        If pPos > 0 Then 'orcle
            Return 3
        End If
        pPos = InStr(1, ConnectionString, "MYSQL", CompareMethod.Text)
        If pPos > 0 Then 'MYSQL
            Return 5
        End If

        Return pDB種別
    End Function

    ''' <summary>
    ''' Masks the values of PWD, PASSWORD, ID and UID for display. "Server=S;UID=sa;PWD=x" becomes
    ''' "Server=S;UID=*****;PWD=*****". The ID pass leaves UID alone because the U before it is not
    ''' a word start; the UID pass then masks it.
    ''' </summary>
    Public Function AtSQL_接続文字列表示整形(ByVal CnStr As String) As String
        CnStr = PWD置換main(CnStr, "PWD")
        CnStr = PWD置換main(CnStr, "PASSWORD")
        CnStr = PWD置換main(CnStr, "ID")
        CnStr = PWD置換main(CnStr, "UID")
        AtSQL_接続文字列表示整形 = CnStr
    End Function

    ''' <summary>
    ''' Each round feeds the masked text back in and resumes one character after the last match
    ''' position; it stops when MaskKeywordValue reports no further match with 0.
    ''' </summary>
    Public Function PWD置換main(ByVal pSQL As String, ByVal pSrch As String) As String
        Dim Ans As String = ""
        Dim j As Integer

        j = 1
        While j > 0
            j = MaskKeywordValue(pSQL, Ans, pSrch, j) 'pSQLの中のpSrchの値を伏せてAnsに返す
            If j = 0 Then
                Return Ans
            End If
            j = j + 1
            pSQL = Ans
        End While

        Return Ans
    End Function


    ''' <summary>
    ''' Returns 0 when pSrch does not occur from pStart on; otherwise it returns the match position,
    ''' masked or not. A match counts only at the start of the text or after a space or ";". Only
    ''' blanks may stand between the keyword and "=", so "PWDX=1" stays unchanged. Tabs in the text
    ''' come back as spaces even when nothing is masked.
    ''' </summary>
    Private Function MaskKeywordValue(ByVal pSQL As String, ByRef pAns As String, ByVal pSrch As String, ByVal pStart As Integer) As Integer
        Dim s As String = pSQL
        Dim sup As String = ""
        Dim p1 As Integer = 0
        Dim p2 As Integer = 0
        Dim p3 As Integer = 0
        Dim pLeftSpr As String = ""
        Dim pstr As String = ""

        s = atReplaceLS(s, vbTab, " ")
        sup = s.ToUpper()
        pSrch = pSrch.ToUpper()
        p1 = InStr(pStart, sup, pSrch, CompareMethod.Binary)        'pSrch検索
        If p1 < 1 Then
            pAns = s
            Return 0    '指定文字列無し
        ElseIf p1 = 1 Then
            pLeftSpr = " "
        Else
            pLeftSpr = sup.Substring(p1 - 2, 1)
        End If
        If pLeftSpr = " " Or pLeftSpr = ";" Then

        Else
            pAns = s
            Return p1    '単語の一部のため、続きを検索
        End If

        ' The value runs from after "=" to the next ";" (which is kept), else to the next "]",
        ' else to the end of the text.
        p2 = InStr(p1, sup, "=", CompareMethod.Binary)              '=検索
        p3 = InStr(p1, sup, ";", CompareMethod.Binary)

        If p3 = 0 Then
            p3 = InStr(p1, sup, "]", CompareMethod.Binary)
        End If
        If p1 < p2 Then
            pstr = Mid(s, p1 + Len(pSrch), p2 - (p1 + Len(pSrch)))
            pstr = pstr.Trim
            If pstr <> "" Then
                pAns = s
                Return p1
            End If
            If p2 < p3 Then
                ' Keeps everything up to and including "=", then "*****", then the rest from the
                ' terminator on, e.g. "PWD=abc;X=1" becomes "PWD=*****;X=1".
                pAns = Mid(s, 1, p2) & "*****" & Mid(s, p3, Len(sup) - p3 + 1)
            Else
                pAns = Mid(s, 1, p2) & "*****"
            End If

            Return p1
        Else
            pAns = s
            Return p1
        End If

    End Function

    ''' <summary>
    ''' Splits Sorce at semicolons that lie outside [ ], double quotes and single quotes. ArrC ends
    ''' as the number of statements, and Arr always holds one extra empty element at the end. "A;B"
    ''' gives {"A","B",""} with ArrC 2; "A;" gives {"A",""}; empty input gives {""} with ArrC 0.
    ''' </summary>
    Public Sub AtSQL_複数SQL文分解(ByRef Sorce As String, ByVal SPCh As String, ByRef Arr() As String, ByRef ArrC As Integer)
        Dim st As String = ""
        Dim pStart As Integer = 1
        Dim pDanjyonFG As Boolean = False
        Dim pDoubleCoatFG As Boolean = False
        Dim pQuoteSet As Boolean = False
        Dim i As Integer

        pDanjyonFG = False      '「段落" "」内か
        pQuoteSet = False       '「段落 ' '」内か
        ArrC = 0       '最後の要素の添え字
        ReDim Arr(0)      '要素を1つ用意
        Arr(0) = ""

        For i = 1 To Len(Sorce)         '文字調査
            st = Mid(Sorce, i, 1)   '該当文字を1文字取得

            ' Only one quoting state can be open at a time: each opener is ignored while another
            ' kind is open, so a "'" inside [ ] does not start a string.
            If st = "[" And Not pDanjyonFG And Not pDoubleCoatFG And Not pQuoteSet Then     '「段落内」でなければ
                pDanjyonFG = True       '文字に[：段落の設定フラグを立てる
            End If

            If st = "]" And pDanjyonFG And Not pDoubleCoatFG And Not pQuoteSet Then       '「段落内」である場合
                pDanjyonFG = False      '文字に]：段落の解除
            End If

            If st = """" And Not pDanjyonFG And Not pQuoteSet Then       '「段落との重複がなく」文字が"である場合
                If Not pDoubleCoatFG Then
                    pDoubleCoatFG = True        '「段落との重複がなく」文字が"である場合
                Else
                    pDoubleCoatFG = False
                End If
            End If

            If st = "'" And Not pDanjyonFG And Not pDoubleCoatFG Then       '「段落との重複がなく」文字が'である場合
                If Not pQuoteSet Then
                    pQuoteSet = True        '「段落との重複がなく」文字が'である場合
                Else
                    pQuoteSet = False
                End If
            End If

            If st = ";" And Not pDanjyonFG And Not pDoubleCoatFG And Not pQuoteSet Then  '文字に;：SQL命令区切り:：：続文字が段落・'''の段落文字ではない
                ArrC = ArrC + 1     '要素数を拡張
                ReDim Preserve Arr(ArrC)   '要素数を設定 再構成
                Arr(ArrC) = ""          'Arr(要素)の初期化
                ' The piece excludes the semicolon, and pStart moves to the character right after
                ' it.
                Arr(ArrC - 1) = Mid(Sorce, pStart, i - pStart)  '先頭から、；の手前までを格納
                pStart = i + 1
            End If
        Next
        ' After the loop i is Len(Sorce) + 1; the leftover text is added only if it holds
        ' something other than blanks and line breaks.
        If i - pStart + 1 > 0 Then        '最後が;で終わらないとき用(;まで)
            Dim pTmp As String
            pTmp = Trim(Mid(Sorce, pStart, i - pStart + 1))
            If AtSQL_空データ判定(pTmp) <> 1 Then
                ArrC = ArrC + 1     '要素数を拡張
                ReDim Preserve Arr(ArrC)   '要素数を設定 再構成
                Arr(ArrC) = ""          'Arr(要素)の初期化
                Arr(ArrC - 1) = Mid(Sorce, pStart, i - pStart + 1)  '先頭から、末尾までを格納
            End If
        End If

        For i = 0 To Arr.Length - 1
            If Arr(i) = Nothing Then
                Arr(i) = ""
            End If
            ' Removes only one leading CRLF per piece, such as the line break that followed a
            ' semicolon.
            If atStrLeft(Arr(i), 2) = vbCrLf Then
                Arr(i) = atStrLeftDell(Arr(i), 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns 1 for an empty string or one made only of tabs, CR, LF, half-width spaces and
    ''' full-width spaces, and 0 as soon as any other character appears.
    ''' </summary>
    Public Function AtSQL_空データ判定(ByVal Sorce As String) As Integer
        '文字列中に、スペースタブ改行以外の文字があるかどうかを判定
        Dim st As String
        Dim i As Integer

        AtSQL_空データ判定 = 1
        For i = 1 To Len(Sorce)
            st = Mid(Sorce, i, 1)
            Select Case st
                Case vbTab
                Case vbCr
                Case vbLf
                Case " "
                Case "　"
                Case Else
                    AtSQL_空データ判定 = 0
                    Exit Function
            End Select
        Next
        AtSQL_空データ判定 = 1
    End Function

    ''' <summary>
    ''' Trims, drops one trailing ";", then returns the text after the first "::". "LIST::SELECT 1;"
    ''' becomes "LIST::SELECT 1" (length 14, po 5), and Mid(…, 7, 8) gives "SELECT 1". Spaces after
    ''' "::" are kept.
    ''' </summary>
    Public Function AtSQL_SQL文取出(ByVal preSQL As String) As String
        Dim p As Integer
        Dim st As String

        preSQL = Trim(preSQL)
        p = Len(preSQL)
        st = Right(preSQL, 1)
        If st = ";" Then
            preSQL = Left(preSQL, p - 1)
        End If

        p = Len(preSQL)
        Dim po As Integer = InStr(preSQL, cラベル区切)
        If po > 0 Then
            AtSQL_SQL文取出 = Mid(preSQL, po + 2, p - po - 1)
            Exit Function
        End If
        AtSQL_SQL文取出 = preSQL
    End Function

    ''' <summary>
    ''' Same label removal as AtSQL_SQL文取出, but a trailing semicolon is kept.
    ''' </summary>
    Public Function AtSQL_接続文字列整形(ByVal CnStr As String) As String
        Dim p As Integer
        CnStr = Trim(CnStr)
        p = Len(CnStr)
        Dim po As Integer = InStr(CnStr, cラベル区切)
        If po > 0 Then
            AtSQL_接続文字列整形 = Mid(CnStr, po + 2, p - po - 1)
            Exit Function
        End If
        AtSQL_接続文字列整形 = CnStr
    End Function

    Public Function AtSQL_ProviderCut(ByVal pConnectionString As String) As String
        Dim sh As Integer
        Dim sh2 As Integer
        Dim tmp As String

        pConnectionString = AtSQL_接続文字列整形(pConnectionString) 'SQLTTTTTTTTTTTT::接続文字列　の「SQLTTTTTTTTTTTT::」を消去
        tmp = pConnectionString.ToUpper
        ' PROVIDER is matched case-insensitively; without it, the input is returned without its
        ' label and outer blanks. The positions found in tmp hold for pConnectionString.
        sh = tmp.IndexOf("PROVIDER")
        If sh < 0 Then
            Return pConnectionString
        End If
        ' Searching from sh finds the ";" that ends the Provider item; both sh and sh2 are
        ' zero-based positions handed to atStrMidDell.
        sh2 = tmp.IndexOf(";"c, sh)
        If sh2 < 0 Then sh2 = tmp.Length - 1 'Provider が最後の項目
        Return atStrMidDell(pConnectionString, sh, sh2)

    End Function

    ''' <summary>
    ''' Returns the trimmed text before the first "::", e.g. "DB1" for " DB1 :: Server=x", or ""
    ''' when there is no label.
    ''' </summary>
    Public Function AtSQL_ラベル部分取出(ByVal CnStr As String) As String
        Dim p As Integer
        CnStr = Trim(CnStr)
        p = Len(CnStr)
        Dim po As Integer = InStr(CnStr, cラベル区切)
        If po > 0 Then
            AtSQL_ラベル部分取出 = Trim(Mid(CnStr, 1, po - 1))
            Exit Function
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Finds the first occurrence of the keyword, ignoring case and word boundaries, and returns
    ''' the trimmed text between the next pEqual and the next pEnd after it, or up to the end of the
    ''' text when no pEnd follows. "Server=S;Database=D" with "database" gives "D". With "ID",
    ''' "UID=u;ID=i" gives "u", because the ID inside UID is found first.
    ''' </summary>
    Public Function AtSQL_トークン値取出(ByVal CnStr As String, ByVal pKeyWord As String, Optional ByVal pEqual As String = "=", Optional ByVal pEnd As String = ";") As String
        Dim sup As String = CnStr.ToUpper
        pKeyWord = pKeyWord.ToUpper.Trim()
        Dim pAns As String = ""

        Dim s1 As Integer = -1
        Dim e1 As Integer = -1
        Dim e2 As Integer = -1

        s1 = sup.IndexOf(pKeyWord)
        If s1 < 0 Then
            Return ""
        End If

        e1 = sup.IndexOf(pEqual, s1 + pKeyWord.Length)
        e2 = sup.IndexOf(pEnd, s1 + pKeyWord.Length)

        ' Without a pEqual after the keyword there is no value, so "" is returned.
        If e1 < 0 Then
            Return ""
        End If

        If e2 < 0 Then
            pAns = atStrMid(CnStr, e1 + 1, CnStr.Length - (e1 + 1))
        Else
            pAns = atStrMid(CnStr, e1 + 1, (e2) - (e1 + 1))
        End If

        Return pAns.Trim
    End Function

End Class
