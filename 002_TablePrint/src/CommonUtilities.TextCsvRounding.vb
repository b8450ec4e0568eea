' Shared text and number helpers for the partial CommonUtilities class. They strip SQL comments
' and whitespace, standardise phrases, trim extended whitespace and quotes, split delimited lines,
' round decimals and derive a machine identifier. AtSQL_KTrim is the common trim behind AtTrim,
' AtKTrim and the blank-line and comment-line removers. atCSV分解 sends a line either to Split or to
' the quote-aware atCSV分解_DC, then undoes escapes per element through atCSV分解Escape戻し. at端数調整
' picks one of three rounding functions by a code string, and GetComputerID prefers
' atGetMaxMacAddress, falling back to the computer name.
Partial Public Class CommonUtilities

    ''' <summary>
    ''' Multipliers used by AtCV_minchTOmm and AtCV_mmTOminch: 100 gives 25.4 one way, and 25.4
    ''' gives about 99.9998 back, so a round trip is not exact.
    ''' </summary>
    Public Const cUnit_minchTOmm As Single = 0.254!
    Public Const cUnit_mmTOminch As Single = 3.937!

    Function AtSQL_CommentCut(ByVal Source As String) As String
        Dim QuoteFlag As Integer
        Dim CommentKetaFlag As Integer
        Dim BComntFlag As Integer
        Dim i As Integer
        Dim MaxCount As Integer

        Dim wc As String
        Dim nc As String

        Dim tmp As String

        MaxCount = Source.Length

        tmp = ""
        QuoteFlag = 0
        BComntFlag = 0
        CommentKetaFlag = 0


        For i = 1 To MaxCount
            wc = Microsoft.VisualBasic.Mid(Source, i, 1)
            If i < MaxCount Then
                nc = Microsoft.VisualBasic.Mid(Source, i + 1, 1)
            Else
                nc = ""
            End If

            ' A single quote outside comments toggles the in-string state, so markers inside '...'
            ' literals survive; a doubled '' toggles twice, leaving the string open as expected.
            If wc = "'" And CommentKetaFlag = 0 And BComntFlag = 0 Then
                If QuoteFlag = 0 Then
                    QuoteFlag = 1
                Else
                    QuoteFlag = 0
                End If
            End If

            If QuoteFlag = 0 Then
                ' Opening markers are detected before the output step, so the '/' or first '-' is
                ' already treated as comment and never copied.
                If wc = "/" And nc = "*" And CommentKetaFlag = 0 And BComntFlag = 0 And QuoteFlag = 0 Then
                    BComntFlag = 1
                End If
                If wc = "-" And nc = "-" And CommentKetaFlag = 0 And BComntFlag = 0 And QuoteFlag = 0 Then
                    CommentKetaFlag = 1
                End If
            End If

            ' Outside comments, CR, LF and tab each become one space, flattening the statement
            ' onto one line; a CRLF pair therefore leaves two spaces.
            If CommentKetaFlag = 0 And BComntFlag = 0 Then
                Select Case wc
                    Case Chr(13)
                        tmp = tmp & " "
                    Case Chr(10)
                        tmp = tmp & " "
                    Case Chr(9)
                        tmp = tmp & " "
                    Case Else
                        tmp = tmp & wc
                End Select
            Else
                ' A closed block comment is replaced by one space so the tokens around it stay
                ' apart; advancing i skips the '/' so it is not read again as text.
                If BComntFlag = 1 And wc = "*" And nc = "/" Then
                    tmp = tmp & " "
                    BComntFlag = 0
                    i = i + 1
                End If

                ' A line comment ends only at CR followed by LF; a lone LF does not end it, so
                ' characters stay dropped until a CRLF pair appears.
                If CommentKetaFlag = 1 And wc = Chr(13) And nc = Chr(10) Then
                    tmp = tmp & " "
                    CommentKetaFlag = 0
                    i = i + 1
                End If
            End If

        Next

        AtSQL_CommentCut = tmp

    End Function

    ''' <summary>
    ''' Same scan as AtSQL_CommentCut, but CR and LF outside comments are kept and a line comment's
    ''' ending CRLF is written back as CRLF, so line layout survives. Only tabs become spaces.
    ''' Example: "a -- x" &amp; vbCrLf &amp; "b" gives "a " &amp; vbCrLf &amp; "b".
    ''' </summary>
    Function AtSQL_CommentCutCR(ByVal Source As String) As String
        Dim wc As String
        Dim nc As String
        Dim i, MaxCount As Integer

        Dim QuoteFlag As Integer
        Dim CommentKetaFlag As Integer
        Dim BComntFlag As Integer

        Dim tmp As String

        MaxCount = Len(Source)

        tmp = ""
        QuoteFlag = 0
        BComntFlag = 0
        CommentKetaFlag = 0

        For i = 1 To MaxCount
            wc = Microsoft.VisualBasic.Mid(Source, i, 1)
            If i < MaxCount Then
                nc = Microsoft.VisualBasic.Mid(Source, i + 1, 1)
            Else
                nc = ""
            End If

            If wc = "'" And CommentKetaFlag = 0 And BComntFlag = 0 Then
                If QuoteFlag = 0 Then
                    QuoteFlag = 1
                Else
                    QuoteFlag = 0
                End If
            End If

            If QuoteFlag = 0 Then
                If wc = "/" And nc = "*" And CommentKetaFlag = 0 And BComntFlag = 0 Then
                    BComntFlag = 1
                End If
                If wc = "-" And nc = "-" And CommentKetaFlag = 0 And BComntFlag = 0 Then
                    CommentKetaFlag = 1
                End If
            End If

            If CommentKetaFlag = 0 And BComntFlag = 0 Then
                Select Case wc
                    Case Chr(9)
                        tmp = tmp & " "
                    Case Else
                        tmp = tmp & wc
                End Select
            Else
                If BComntFlag = 1 And wc = "*" And nc = "/" Then
                    tmp = tmp & " "
                    BComntFlag = 0
                    i = i + 1
                End If

                If CommentKetaFlag = 1 And wc = Chr(13) And nc = Chr(10) Then
                    tmp = tmp & vbCrLf
                    CommentKetaFlag = 0
                    i = i + 1
                End If
            End If
        Next

        AtSQL_CommentCutCR = tmp

    End Function

    ''' <summary>
    ''' Public entry point to AtSQL_空白置換CRLF, used by at文言標準化.
    ''' </summary>
    Public Function atReplaceCRLF(ByVal preSQL As String) As String
        Return AtSQL_空白置換CRLF(preSQL)
    End Function

    ''' <summary>
    ''' Maps characters one for one, so the length is preserved. CR, LF, tab and the full-width
    ''' space each become a single space, so "a" &amp; vbCrLf &amp; "b" becomes "a  b" with two
    ''' spaces.
    ''' </summary>
    Function AtSQL_空白置換CRLF(ByVal preSQL As String) As String
        Dim SQL As String
        Dim cc As String
        Dim count As Integer
        Dim mx As Integer

        Dim WZenkakuSpase As String = "　"

        mx = Len(preSQL)
        SQL = ""
        For count = 1 To mx
            cc = Microsoft.VisualBasic.Mid(preSQL, count, 1)
            Select Case cc
                Case Chr(13)
                    SQL = SQL & " "
                Case Chr(10)
                    SQL = SQL & " "
                Case Chr(9)
                    SQL = SQL & " "
                Case WZenkakuSpase
                    SQL = SQL & " "
                Case Else
                    SQL = SQL & cc
            End Select
        Next

        AtSQL_空白置換CRLF = SQL

    End Function

    ''' <summary>
    ''' The order matters: width and case are unified before the character loop, so the loop sees
    ''' one form. Example: "Size  10×20" becomes "size 10x20" after lowercasing, space collapsing
    ''' and the × mapping.
    ''' </summary>
    Public Function at文言標準化(ByVal pSrc As String) As String
        Dim retStr As String = ""

        Dim cc, nc As String
        Dim pstr As String = ""
        Dim pstr2 As String = ""

        pstr = pSrc.Trim()
        pstr = StrConv(pstr, VbStrConv.Katakana)
        pstr = StrConv(pstr, VbStrConv.Narrow)
        pstr = atReplaceCRLF(pstr)
        pstr = LCase(pstr)

        pstr2 = ""
        nc = ""
        ' nc holds the previous character, so every space that follows another space is skipped
        ' and runs collapse to one.
        For i As Integer = 0 To pstr.Length - 1
            cc = pstr.Substring(i, 1)
            If cc = " " And nc = " " Then Continue For
            Select Case cc
                Case "×" : pstr2 &= "x"
                Case "（" : pstr2 &= "("
                Case "）" : pstr2 &= ")"
                Case "､" : pstr2 &= ","
                Case Else : pstr2 &= cc
            End Select
            nc = cc
        Next

        ' Trimming again removes a single space left at either end after the collapse.
        retStr = pstr2.Trim()

        Return retStr
    End Function

    ''' <summary>
    ''' Makes line breaks uniform: a lone CR or a lone LF becomes CRLF, while an existing CR LF pair
    ''' is copied unchanged, with pc and nc checking the neighbours. Example: "a" &amp; vbLf &amp;
    ''' "b" gives "a" &amp; vbCrLf &amp; "b", and vbCr &amp; vbCrLf gives two CRLFs.
    ''' </summary>
    Function AtSQL_復元CRLF(ByVal preSQL As String) As String
        Dim SQL As String
        Dim cc As String
        Dim pc, nc As String

        Dim count As Integer
        Dim mx As Integer

        mx = Len(preSQL)
        SQL = ""
        For count = 1 To mx
            cc = Microsoft.VisualBasic.Mid(preSQL, count, 1)
            If count - 1 > 0 Then
                pc = Microsoft.VisualBasic.Mid(preSQL, count - 1, 1)
            Else
                pc = ""
            End If
            If count + 1 <= mx Then
                nc = Microsoft.VisualBasic.Mid(preSQL, count + 1, 1)
            Else
                nc = ""
            End If

            Select Case cc
                Case Chr(13)
                    If nc = Chr(10) Then
                        SQL = SQL & Chr(13)
                    Else
                        SQL = SQL & vbCrLf
                    End If
                Case Chr(10)
                    If pc = Chr(13) Then
                        SQL = SQL & Chr(10)
                    Else
                        SQL = SQL & vbCrLf
                    End If
                Case Else
                    SQL = SQL & cc
            End Select
        Next

        AtSQL_復元CRLF = SQL
    End Function

    ''' <summary>
    ''' Splits on CRLF only and keeps lines whose AtSQL_KTrim is non-empty. Each kept line is
    ''' re-emitted with a trailing CRLF, so a non-empty result always ends in CRLF.
    ''' </summary>
    Function AtSQL_空白行取除(ByVal Sstr As String) As String
        Dim pStr() As String = New String() {}
        Dim ansContent As String
        Dim i, mx As Integer

        pStr = Split(Sstr, vbCrLf)
        mx = UBound(pStr) + 1

        ansContent = ""
        For i = 0 To mx - 1
            If AtSQL_KTrim(pStr(i)) <> "" Then
                ansContent = ansContent & pStr(i) & vbCrLf
            End If
        Next

        AtSQL_空白行取除 = ansContent

    End Function

    ''' <summary>
    ''' Drops blank lines and lines whose trimmed text starts with "--". A line with code before a
    ''' trailing "--" comment is kept whole.
    ''' </summary>
    Function AtSQL_コメント行取除(ByVal Sstr As String) As String
        Dim pStr() As String = New String() {}
        Dim ansContent As String
        Dim i, mx As Integer
        Dim tmp As String

        pStr = Split(Sstr, vbCrLf)
        mx = UBound(pStr) + 1

        ansContent = ""
        For i = 0 To mx - 1
            tmp = AtSQL_KTrim(pStr(i))
            If tmp <> "" And atStrLeft(tmp, 2) <> "--" Then
                ansContent = ansContent & pStr(i) & vbCrLf
            End If
        Next

        ' When the joined result ends in CRLF it goes through atStrRightDell and is then trimmed
        ' with AtSQL_KTrim, which can also strip leading whitespace from the first kept line.
        If atStrRight(ansContent, 2) = vbCrLf Then
            ansContent = AtSQL_KTrim(atStrRightDell(ansContent, 2))
        End If

        AtSQL_コメント行取除 = ansContent

    End Function

    ''' <summary>
    ''' Splits on every comma with no quote handling and returns commas + 1. "a,b,,c" fills
    ''' "a","b","","c" and returns 4, and empty input returns 1 with slot 0 empty. The caller must
    ''' size ansString beforehand, since it is indexed, not resized, and too few slots raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Function AtSQL_Csvカンマ分解(ByVal SorceString As String, ByRef ansString() As String) As Integer
        Dim mx As Integer
        Dim i As Integer
        Dim pstr As String = ""

        SorceString = Trim(SorceString)
        mx = Len(SorceString)
        i = 0
        ansString(i) = ""
        For count As Integer = 1 To mx
            pstr = Microsoft.VisualBasic.Mid(SorceString, count, 1)
            If pstr = "," Then
                i = i + 1
                ansString(i) = ""
            Else
                ansString(i) = ansString(i) & pstr
            End If
        Next
        AtSQL_Csvカンマ分解 = i + 1

    End Function

    Sub AtTrim(ByRef tmp As String)
        tmp = AtSQL_KTrim(tmp)
    End Sub

    Function AtKTrim(ByVal tmp As String) As String
        AtKTrim = AtSQL_KTrim(tmp)
    End Function

    Function AtSQL_KTrim(ByVal tmp As String) As String
        Dim wkstr As String
        Dim c, ZqS, ZqT As String
        Dim i, mx, ep, sp As Integer

        wkstr = Trim(tmp)

        ZqS = " " : ZqT = "　"
        mx = Len(wkstr)

        AtSQL_KTrim = ""
        ep = 0

        For i = mx To 1 Step -1
            c = Mid(wkstr, i, 1)
            If c <> Chr(0) And c <> Chr(9) And c <> Chr(13) And c <> Chr(10) And c <> ZqS And c <> ZqT Then
                ep = i
                Exit For
            End If
        Next i

        sp = mx + 1
        For i = 1 To mx
            c = Mid(wkstr, i, 1)
            If c <> Chr(0) And c <> Chr(9) And c <> Chr(13) And c <> Chr(10) And c <> ZqS And c <> ZqT Then
                sp = i
                Exit For
            End If
        Next i

        If ep = 0 Then
            AtSQL_KTrim = ""
        Else
            AtSQL_KTrim = Mid(wkstr, sp, ep - sp + 1)
        End If

    End Function

    ''' <summary>
    ''' Same scan as AtSQL_KTrim, but double and single quotes also count as trimmable at the ends.
    ''' " 'abc' " gives "abc", while quotes inside, as in it's, remain.
    ''' </summary>
    Function AtTrimKDCSC(ByVal tmp As String) As String
        Dim wkstr As String
        Dim c, ZqS, ZqT As String
        Dim i, mx, ep, sp As Integer
        Dim ZqD, ZqC As String

        ZqD = """" : ZqC = "'"

        wkstr = Trim(tmp)

        ZqS = " " : ZqT = "　"
        mx = Len(wkstr)

        AtTrimKDCSC = ""
        ep = 0

        For i = mx To 1 Step -1
            c = Mid(wkstr, i, 1)
            If c <> Chr(0) And c <> Chr(9) And c <> Chr(13) And c <> Chr(10) And c <> ZqS And c <> ZqT And c <> ZqD And c <> ZqC Then
                ep = i
                Exit For
            End If
        Next i

        sp = mx + 1
        For i = 1 To mx
            c = Mid(wkstr, i, 1)
            If c <> Chr(0) And c <> Chr(9) And c <> Chr(13) And c <> Chr(10) And c <> ZqS And c <> ZqT And c <> ZqD And c <> ZqC Then
                sp = i
                Exit For
            End If
        Next i

        If ep = 0 Then
            AtTrimKDCSC = ""
        Else
            AtTrimKDCSC = Mid(wkstr, sp, ep - sp + 1)
        End If

    End Function

    Function AtKTrimR(ByVal wkstr As String) As String
        AtKTrimR = AtSQL_KTrimR(wkstr)
    End Function

    ''' <summary>
    ''' Right-side-only variant with no preliminary Trim, so leading whitespace is kept: "  ab"
    ''' &amp; vbTab gives "  ab".
    ''' </summary>
    Function AtSQL_KTrimR(ByVal wkstr As String) As String
        Dim c, ZqS, ZqT As String
        Dim i, mx, ep As Integer

        ZqS = " " : ZqT = "　"
        mx = Len(wkstr)

        AtSQL_KTrimR = ""
        ep = 0

        For i = mx To 1 Step -1
            c = Mid(wkstr, i, 1)
            If c <> Chr(0) And c <> Chr(9) And c <> Chr(13) And c <> Chr(10) And c <> ZqS And c <> ZqT Then
                ep = i
                Exit For
            End If
        Next i

        If ep = 0 Then
            AtSQL_KTrimR = ""
        Else
            AtSQL_KTrimR = Mid(wkstr, 1, ep)
        End If

    End Function

    Public Function AtCV_mmTOminch(ByVal pmm As Single) As Single
        Return pmm * cUnit_mmTOminch
    End Function

    Public Function AtCV_minchTOmm(ByVal pminch As Single) As Single
        Return pminch * cUnit_minchTOmm
    End Function

    ''' <summary>
    ''' "0" (the default) truncates and "2" rounds away from zero. Any other code, including "1" or
    ''' "", rounds half away from zero.
    ''' </summary>
    Public Function at端数調整(ByVal 変換数値 As Decimal _
                            , ByVal 有効桁数 As Integer _
                            , Optional ByVal p消費税端数処理 As String = "0" _
                            ) As Decimal
        Select Case p消費税端数処理		'@UNIT消費税率.消費税端数処理
            Case "0"	'切り捨て
                Return at切り捨て(変換数値, 有効桁数)
            Case "2"	'切り上げ
                Return at切り上げ(変換数値, 有効桁数)
            Case Else
                Return at四捨五入(変換数値, 有効桁数)
        End Select
    End Function

    ''' <summary>
    ''' n = 10^digits, so 2 means hundredths and -1 means tens. 1.235 gives floor(124.0)/100 = 1.24,
    ''' and -1.235 gives ceiling(-124.0)/100 = -1.24. 1234 with -1 gives floor(123.9)/0.1 = 1230.
    ''' </summary>
    Public Function at四捨五入(ByVal 変換数値 As Decimal, ByVal 有効桁数 As Integer) As Decimal
        Dim n As Decimal
        n = (10 ^ 有効桁数)
        If 変換数値 > 0 Then
            Return Math.Floor(変換数値 * n + 0.5) / n
        Else
            Return Math.Ceiling(変換数値 * n - 0.5) / n
        End If
    End Function

    ''' <summary>
    ''' Truncates toward zero by using Floor for positive values and Ceiling otherwise: -1.239 with
    ''' 2 digits gives ceiling(-123.9)/100 = -1.23.
    ''' </summary>
    Public Function at切り捨て(ByVal 変換数値 As Decimal, ByVal 有効桁数 As Integer) As Decimal
        Dim n As Decimal
        n = (10 ^ 有効桁数)
        If 変換数値 > 0 Then
            Return Math.Floor(変換数値 * n) / n
        Else
            Return Math.Ceiling(変換数値 * n) / n
        End If
    End Function

    ''' <summary>
    ''' Rounds away from zero: 1.231 with 2 digits gives ceiling(123.1)/100 = 1.24, and -1.231 gives
    ''' floor(-123.1)/100 = -1.24.
    ''' </summary>
    Public Function at切り上げ(ByVal 変換数値 As Decimal, ByVal 有効桁数 As Integer) As Decimal
        Dim n As Decimal
        n = (10 ^ 有効桁数)
        If 変換数値 > 0 Then
            Return Math.Ceiling(変換数値 * n) / n
        Else
            Return Math.Floor(変換数値 * n) / n
        End If
    End Function

    ''' <summary>
    ''' Returns pAll × (pAll-1) × … × (pAll-pN+1), the count of ordered selections: (5, 2) gives 20
    ''' and pN = 0 gives 1. Accumulating in Double lets results pass the Integer range. When pN &gt;
    ''' pAll it shows a message box and returns -1.
    ''' </summary>
    Public Function pPartial(ByVal pAll As Integer, ByVal pN As Integer) As Double
        If pAll < pN Then
            MessageBox.Show("Error on pPartial" & vbCrLf & vbCrLf & _
                            "取り出し数の方が、全体の数よりも多い。" & vbCrLf & vbCrLf & _
                            "全体数=" & pAll & vbCrLf & _
                            "取出数=" & pN, "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return -1
        End If
        Dim v As Double = 1
        For i As Integer = 0 To pN - 1
            v = v * (pAll - i)
        Next
        Return v
    End Function

    ''' <summary>
    ''' A non-empty address from atGetMaxMacAddress wins; otherwise the trimmed computer name is
    ''' returned.
    ''' </summary>
    Function GetComputerID() As String
        Dim wRet As String

        wRet = ""
        wRet = atGetMaxMacAddress()
        wRet = wRet.Trim()
        If wRet <> "" Then
            Return wRet
        End If
        wRet = Windows.Forms.SystemInformation.ComputerName
        wRet = wRet.Trim()
        Return wRet

    End Function

    ''' <summary>
    ''' Only interfaces that are Up and have a 12-character address string are considered, and the
    ''' greatest string by &gt; is kept. The pick therefore does not depend on enumeration order. No
    ''' match or any exception gives "".
    ''' </summary>
    Public Function atGetMaxMacAddress() As String
        Dim retVal As String

        Dim macStr As String = ""
        Try
            Dim adapters = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            For Each ni In adapters
                If ni.OperationalStatus = NetworkInformation.OperationalStatus.Up Then
                    Dim padd = ni.GetPhysicalAddress()
                    Dim addStr = padd.ToString
                    If addStr.Length = 12 Then
                        If addStr > macStr Then
                            macStr = addStr
                        End If
                    End If
                End If
            Next
            retVal = macStr
        Catch ex As Exception
            retVal = ""
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Nothing returns 0 without touching pAnsArr. Type 0 splits plainly; other types use
    ''' atCSV分解_DC. Escapes are undone only when at least one field was produced, and any exception
    ''' shows a message and returns -1.
    ''' </summary>
    Public Function atCSV分解(ByVal pSrc As String, ByRef pAnsArr As String() _
                            , ByVal pCSVType As Integer _
                            , ByVal pEscapeType As Integer _
                            , Optional ByVal p区切文字 As String = "," _
                            ) As Integer

        If pSrc Is Nothing Then Return 0

        Try
            Dim resMax As Integer = 0
            If pCSVType = 0 Then
                '二重拳符の場合もSplitで分解できる
                pAnsArr = Split(pSrc, p区切文字)
                resMax = pAnsArr.Length
            Else
                resMax = atCSV分解_DC(pSrc, pAnsArr, pCSVType, p区切文字)
            End If
            If resMax > 0 Then
                atCSV分解Escape戻し(pAnsArr, pEscapeType)
            End If
            Return resMax
        Catch ex As Exception
            MessageBox.Show("Error on atCSV分解" & vbCrLf & vbCrLf _
                            & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Character state machine: flgStartBunkatsu is true inside a quoted section, where delimiters
    ''' are kept as text. pAnsArr grows by ReDim Preserve for each delimiter outside quotes. Empty
    ''' input returns 0 and leaves pAnsArr unchanged. Otherwise it returns the field count.
    ''' </summary>
    Public Function atCSV分解_DC(ByVal pSrc As String, ByRef pAnsArr As String() _
                            , Optional ByVal pCSVType As Integer = 1 _
                            , Optional ByVal p区切文字 As String = "," _
                            ) As Integer

        If pSrc Is Nothing Then Return 0

        Dim ansMax As Integer

        Dim wStr As String
        Dim nStr As String
        Dim doubleCot As String
        Dim i As Integer = 0
        Dim indexCsvItem As Integer
        Dim flgStartBunkatsu As Boolean
        Dim tmpStr As String

        Dim htoushakugikou As String = p区切文字

        doubleCot = """" '2重引用名の場合

        flgStartBunkatsu = False

        i = 0
        tmpStr = ""

        wStr = ""
        nStr = ""

        indexCsvItem = 0

        Try
            tmpStr = ""
            If pSrc = "" Then
                ansMax = 0
                Exit Try
            End If

            ' Type 2 uses the single quote as the enclosing character and every other type uses
            ' the double quote, matching atCSV囲文字取得 for types 1 to 3.
            If pCSVType = 2 Then
                doubleCot = "'" '1商引用名の場合
            Else
                doubleCot = """"
            End If

            indexCsvItem = 0
            ReDim pAnsArr(0)
            pAnsArr(0) = ""

            flgStartBunkatsu = False

            For i = 0 To pSrc.Length - 1

                Try
                    wStr = pSrc.Substring(i, 1)

                    If i + 1 <= pSrc.Length - 1 Then
                        nStr = pSrc.Substring(i + 1, 1)
                    Else
                        nStr = ""
                    End If

                    Select Case wStr

                        ' The delimiter is compared one character at a time, so it must be a
                        ' single character to match.
                        Case htoushakugikou

                            If flgStartBunkatsu Then
                                pAnsArr(indexCsvItem) = pAnsArr(indexCsvItem) & wStr

                            Else
                                indexCsvItem = indexCsvItem + 1
                                ReDim Preserve pAnsArr(indexCsvItem)
                                pAnsArr(indexCsvItem) = ""
                                '分解位置変更無し
                            End If

                        ' Quote characters themselves are not copied, except a doubled quote
                        ' inside a section. A quote outside a section opens one even mid-field:
                        ' ab"c,d"e yields the single field abc,de, and a,"b,""c""",d yields a /
                        ' b,"c" / d.
                        Case doubleCot

                            '文字型
                            If flgStartBunkatsu = True Then
                                '分解中の引用符
                                If nStr = doubleCot Then
                                    '2重fragmentの時
                                    pAnsArr(indexCsvItem) = pAnsArr(indexCsvItem) & wStr
                                    i = i + 1 '閉じれてないタグを加算　次をループさせない為
                                Else
                                    '分解位置変更して終
                                    flgStartBunkatsu = False
                                End If
                            Else
                                '通常の引用符
                                flgStartBunkatsu = True
                            End If

                        Case Else
                            pAnsArr(indexCsvItem) = pAnsArr(indexCsvItem) & wStr

                    End Select

                Catch ex As Exception
                    ' A failure on any character stops the whole split with -1, and pAnsArr keeps
                    ' whatever was filled so far.
                    MsgBox("csv分解失敗 on atCSV分解_DC" & vbCrLf _
                            & pSrc & vbCrLf _
                            & ex.Message)
                    Return -1
                End Try
            Next

            '項目Max
            Return indexCsvItem + 1

        Catch ex As Exception
            MessageBox.Show("Error on atCSV分解_DC" & vbCrLf & vbCrLf _
                            & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            ansMax = -1
        End Try
        Return ansMax
    End Function

    ''' <summary>
    ''' Removes one enclosing pair of double quotes only when both ends have one: "abc" in quotes
    ''' gives abc and a lone pair gives "", while an unpaired quote is returned unchanged.
    ''' </summary>
    Public Function atTrimDC(ByVal pStr As String) As String
        If pStr Is Nothing Then Return ""

        If pStr.Length >= 2 And atStrLeft(pStr, 1) = """" And atStrRight(pStr, 1) = """" Then
            Return pStr.Substring(1, pStr.Length - 2)
        End If
        Return pStr
    End Function

    ''' <summary>
    ''' Returns the enclosing characters for text and numbers per CSV type; only type 3 encloses
    ''' numbers, and unknown types behave like type 1.
    ''' </summary>
    Public Sub atCSV囲文字取得(ByVal pCSVType As Integer, ByRef 文字囲文字 As String, ByRef 数値囲文字 As String)
        Select Case pCSVType
            Case 0
                文字囲文字 = ""
                数値囲文字 = ""
            Case 1
                文字囲文字 = """"
                数値囲文字 = ""
            Case 2
                文字囲文字 = "'"
                数値囲文字 = ""
            Case 3
                文字囲文字 = """"
                数値囲文字 = """"
            Case Else
                文字囲文字 = """"
                数値囲文字 = ""
        End Select
    End Sub
    ''' <summary>
    ''' Converts elements in place for escape types 1 to 3; other types, including 4, 5 and 9 that
    ''' atEscape戻し accepts, leave them unchanged. The first failure shows a message and stops, so
    ''' earlier elements stay converted and later ones do not.
    ''' </summary>
    Public Sub atCSV分解Escape戻し(ByRef pAnsArr() As String _
                            , ByVal pEscapeType As Integer)

        Dim i As Integer = 0
        For i = 0 To pAnsArr.Length - 1
            Try
                Select Case pEscapeType
                    Case 1
                        pAnsArr(i) = atEscape戻し標準(pAnsArr(i), False)
                    Case 2
                        pAnsArr(i) = atEscape戻し旧VB(pAnsArr(i))
                    Case 3
                        pAnsArr(i) = atEscape戻しSumai(pAnsArr(i))
                    Case Else
                        '無し
                End Select
            Catch ex As Exception
                MsgBox("エスケープ戻し失敗 on atCSV分解Escape戻し" & vbCrLf _
                       & pAnsArr(i) & vbCrLf _
                       & ex.Message)
                Exit For
            End Try
        Next i
    End Sub

    ''' <summary>
    ''' Nothing gives "". Types 1 to 5 dispatch to their converters, and any other type returns the
    ''' input unchanged.
    ''' </summary>
    Public Function atEscape変換(ByVal pSrc As String _
                            , ByVal pEscapeType As Integer) As String
        If pSrc Is Nothing Then Return ""

        Select Case pEscapeType
            Case 1
                Return atEscape変換標準(pSrc)
            Case 2
                Return atEscape変換旧VB(pSrc)
            Case 3
                Return atEscape変換Sumai(pSrc)
            Case 4
                Return atEscape変換SQL(pSrc, False)
            Case 5
                Return atEscape変換CSV(pSrc)
        End Select
        Return pSrc
    End Function

    ''' <summary>
    ''' Mirror of atEscape変換 for undoing escapes, plus type 9, which applies several reversals in
    ''' turn through atEscape戻しAll.
    ''' </summary>
    Public Function atEscape戻し(ByVal pSrc As String _
                            , ByVal pEscapeType As Integer) As String
        If pSrc Is Nothing Then Return ""

        Select Case pEscapeType
            Case 1
                Return atEscape戻し標準(pSrc, False)
            Case 2
                Return atEscape戻し旧VB(pSrc)
            Case 3
                Return atEscape戻しSumai(pSrc)
            Case 4
                Return atEscape戻しSQL(pSrc)
            Case 5
                Return atEscape戻しCSV(pSrc)
            Case 9
                Return atEscape戻しAll(pSrc)
        End Select
        Return pSrc
    End Function

    ''' <summary>
    ''' The reversals run in a fixed order: CSV, then 旧VB, then 標準. Each step sees the previous
    ''' step's output.
    ''' </summary>
    Public Function atEscape戻しAll(ByVal pSrc As String) As String
        Dim Sstr As String = pSrc
        'CSVの戻し
        Sstr = atEscape戻しCSV(Sstr)
        'VB世代
        Sstr = atEscape戻し旧VB(Sstr)
        '標準
        Sstr = atEscape戻し標準(Sstr, False)
        Return Sstr
    End Function


End Class
