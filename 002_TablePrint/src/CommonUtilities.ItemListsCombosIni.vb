' Provides reversible escaping schemes that let free text such as line breaks, quotes and commas
' sit inside one field of a delimited string, and helpers that split, join, sort, cap and
' deduplicate such lists. The same list operations are applied to string arrays and to WinForms
' ComboBox and ListBox items, so a stored delimited string can fill a combo and be rebuilt from
' it. Most add and delete helpers keep a most-recent-first history: blank entries are dropped, one
' copy of an entry is kept, and the count is capped. Settings are read and written through the
' kernel32 private-profile (INI) functions and written to the current user's registry under
' Software\At.
Imports Microsoft.Win32

Partial Public Class CommonUtilities
    '---------------------------------------------------------------------------------------------------------------------
    '	TablePrint 共通処理
    '   文字結合変換処理　文字列内の項目区切り分離処理用変換（デフォルト）
    '   2014.08.28 Ｖ２　2016.04.23 Ｖ3
    '---------------------------------------------------------------------------------------------------------------------
#Region "変換共通処理 文字列内の項目区切り分離処理用変換(デフォルト)"

    ''' <summary>
    ''' Nothing gives "". Each special character becomes a two-character marker that starts with
    ''' "^", so the result holds no comma, tab, quote or line break.
    ''' </summary>
    Public Function atEscape変換標準(ByVal pSrc As String) As String
        If pSrc Is Nothing Then Return ""
        atEscape変換標準 = ""
        atEscape変換標準 = pSrc
        ' "^" must be escaped first. Otherwise the markers added by later steps would also be
        ' rewritten, and a literal "^" in the text could be read back as a marker.
        atEscape変換標準 = atEscape変換標準.Replace("^", "^h")
        ' CRLF is replaced before lone CR and LF, so a Windows line break becomes one "^n" and not
        ' "^r^f".
        atEscape変換標準 = atEscape変換標準.Replace(vbCrLf, "^n")
        atEscape変換標準 = atEscape変換標準.Replace(vbCr, "^r")
        atEscape変換標準 = atEscape変換標準.Replace(vbLf, "^f")
        atEscape変換標準 = atEscape変換標準.Replace("""", "^d")
        atEscape変換標準 = atEscape変換標準.Replace("'", "^s")
        atEscape変換標準 = atEscape変換標準.Replace(vbTab, "^t")
        atEscape変換標準 = atEscape変換標準.Replace(",", "^c")
    End Function
    ''' <summary>
    ''' Reverses atEscape変換標準 by applying the replacements in the opposite order and turning "^h"
    ''' back into "^" last. Example: "a^hb^cc" becomes "a^hb,c" and then "a^b,c".
    ''' </summary>
    Public Function atEscape戻し標準(ByVal pSrc As String, Optional ByVal pSQLFG As Boolean = False) As String
        If pSrc Is Nothing Then Return ""
        atEscape戻し標準 = ""
        If pSrc = Nothing Then pSrc = ""
        atEscape戻し標準 = pSrc
        atEscape戻し標準 = atEscape戻し標準.Replace("^c", ",")
        atEscape戻し標準 = atEscape戻し標準.Replace("^t", vbTab)
        ' With pSQLFG set, a single quote is restored doubled, the form a quote takes inside an
        ' SQL string literal. Example: "O^ss" gives "O''s" and not "O's".
        If pSQLFG = False Then
            atEscape戻し標準 = atEscape戻し標準.Replace("^s", "'")
        Else
            atEscape戻し標準 = atEscape戻し標準.Replace("^s", "''")
        End If
        atEscape戻し標準 = atEscape戻し標準.Replace("^d", """")
        atEscape戻し標準 = atEscape戻し標準.Replace("^f", vbLf)
        atEscape戻し標準 = atEscape戻し標準.Replace("^r", vbCr)
        atEscape戻し標準 = atEscape戻し標準.Replace("^n", vbCrLf)
        ' Restoring "^" last stops a literal "^" from joining the following text into a new marker
        ' while the earlier steps are still running.
        atEscape戻し標準 = atEscape戻し標準.Replace("^h", "^")
    End Function
    ''' <summary>
    ''' Same scheme as atEscape変換標準 but with "\" as the marker prefix and "\e" for a literal
    ''' backslash. That escape is done first for the same reason "^" is done first there.
    ''' </summary>
    Public Function atEscape変換CSV(ByVal pSrc As String) As String
        If pSrc Is Nothing Then Return ""
        atEscape変換CSV = ""
        atEscape変換CSV = pSrc
        atEscape変換CSV = atEscape変換CSV.Replace("\", "\e")
        atEscape変換CSV = atEscape変換CSV.Replace(vbCrLf, "\n")
        atEscape変換CSV = atEscape変換CSV.Replace(vbCr, "\r")
        atEscape変換CSV = atEscape変換CSV.Replace(vbLf, "\f")
        atEscape変換CSV = atEscape変換CSV.Replace("""", "\d")
        atEscape変換CSV = atEscape変換CSV.Replace("'", "\s")
        atEscape変換CSV = atEscape変換CSV.Replace(vbTab, "\t")
        atEscape変換CSV = atEscape変換CSV.Replace(",", "\c")
    End Function
    ''' <summary>
    ''' Inverse of atEscape変換CSV: markers are restored in reverse order, and "\e" becomes "\" only
    ''' at the end.
    ''' </summary>
    Public Function atEscape戻しCSV(ByVal pSrc As String) As String
        If pSrc Is Nothing Then Return ""
        atEscape戻しCSV = ""
        If pSrc = Nothing Then pSrc = ""
        atEscape戻しCSV = pSrc
        atEscape戻しCSV = atEscape戻しCSV.Replace("\c", ",")
        atEscape戻しCSV = atEscape戻しCSV.Replace("\t", vbTab)
        atEscape戻しCSV = atEscape戻しCSV.Replace("\s", "'")
        atEscape戻しCSV = atEscape戻しCSV.Replace("\d", """")
        atEscape戻しCSV = atEscape戻しCSV.Replace("\f", vbLf)
        atEscape戻しCSV = atEscape戻しCSV.Replace("\r", vbCr)
        atEscape戻しCSV = atEscape戻しCSV.Replace("\n", vbCrLf)
        atEscape戻しCSV = atEscape戻しCSV.Replace("\e", "\")
    End Function
    ''' <summary>
    ''' Only CR, LF and comma are replaced, and CR and LF separately, so CRLF becomes "{'CR}{'LF}".
    ''' Quotes, tabs and the "{'" sequence itself are left as they are.
    ''' </summary>
    Public Function atEscape変換旧VB(ByVal pSrc As String) As String
        If pSrc Is Nothing Then Return ""
        atEscape変換旧VB = ""
        atEscape変換旧VB = pSrc
        atEscape変換旧VB = atEscape変換旧VB.Replace(vbCr, "{'CR}")
        atEscape変換旧VB = atEscape変換旧VB.Replace(vbLf, "{'LF}")
        atEscape変換旧VB = atEscape変換旧VB.Replace(",", "{'CM}")
    End Function
    ''' <summary>
    ''' Inverse of atEscape変換旧VB; the three markers are independent, so their order does not matter
    ''' here.
    ''' </summary>
    Public Function atEscape戻し旧VB(ByVal pSrc As String) As String
        If pSrc Is Nothing Then Return ""
        atEscape戻し旧VB = ""
        If pSrc = Nothing Then pSrc = ""
        atEscape戻し旧VB = pSrc
        atEscape戻し旧VB = atEscape戻し旧VB.Replace("{'CR}", vbCr)
        atEscape戻し旧VB = atEscape戻し旧VB.Replace("{'LF}", vbLf)
        atEscape戻し旧VB = atEscape戻し旧VB.Replace("{'CM}", ",")
    End Function
    ''' <summary>
    ''' Works one character at a time so that backslashes are doubled and quotes are doubled before
    ''' any "\n" is added. Example: a"b\c followed by CRLF becomes a""b\\c\n.
    ''' </summary>
    Public Function atEscape変換Sumai(ByVal pSrc As String) As String
        Dim pWStr1 As String
        Dim i As Integer
        Dim pWStr2 As String

        If pSrc Is Nothing Then Return ""

        pWStr2 = ""
        For i = 0 To pSrc.Length - 1
            pWStr1 = pSrc.Substring(i, 1)
            Select Case pWStr1
                Case "\"
                    pWStr2 = pWStr2 & "\\"
                Case """"
                    pWStr2 = pWStr2 & """"""
                Case Else
                    pWStr2 = pWStr2 & pWStr1
            End Select
        Next
        ' Runs after the loop, so the "\n" added here is never doubled into "\\n". A lone CR or LF
        ' is kept as it is.
        pWStr2 = pWStr2.Replace(vbCrLf, "\n")
        Return pWStr2
    End Function
    ''' <summary>
    ''' Reads one character ahead: "\n" gives CRLF, "\\" gives "\", and a doubled quote gives one
    ''' quote. Any other character, including a single "\" or a single quote, is copied unchanged.
    ''' </summary>
    Public Function atEscape戻しSumai(ByVal pSrc As String) As String
        Dim pWStr1 As String
        Dim pWStr1NEXT As String
        Dim i As Integer
        Dim pWStr2 As String

        If pSrc Is Nothing Then Return ""

        pWStr2 = ""
        If pSrc = Nothing Then pSrc = ""
        For i = 0 To pSrc.Length - 1
            pWStr1 = pSrc.Substring(i, 1)
            If i + 1 <= pSrc.Length - 1 Then
                pWStr1NEXT = pSrc.Substring(i + 1, 1)
            Else
                pWStr1NEXT = ""
            End If
            Select Case pWStr1
                Case "\"
                    If pWStr1NEXT = "n" Then
                        pWStr2 = pWStr2 & vbCrLf
                        ' Changing the For variable inside the loop skips the second character of
                        ' the pair, so in "\\n" the first pair becomes "\" and the "n" is then
                        ' copied as an ordinary letter.
                        i = i + 1
                    ElseIf pWStr1NEXT = "\" Then
                        pWStr2 = pWStr2 & "\"
                        i = i + 1
                    Else
                        pWStr2 = pWStr2 & pWStr1
                    End If
                Case """"
                    If pWStr1NEXT = """" Then
                        pWStr2 = pWStr2 & """" ' 2016.04.23 V3
                        i = i + 1
                    Else
                        pWStr2 = pWStr2 & pWStr1
                    End If
                Case Else
                    pWStr2 = pWStr2 & pWStr1
            End Select
        Next

        Return pWStr2
    End Function
    ''' <summary>
    ''' Returns the input unchanged, Nothing included.
    ''' </summary>
    Public Function atEscape戻しSQL(ByVal pSrc As String) As String
        Return pSrc
    End Function
#End Region
#Region "複数定義文字配列操作　文字列内の項目区切り分離処理用変換(デフォルト)"
    ''' <summary>
    ''' pSrc must not be Nothing, because Trim is called on it directly.
    ''' </summary>
    Public Function at項目ソート(ByVal pSrc As String, Optional ByVal p区切文字列 As String = c項目区切) As String
        Dim pWStr1 As String
        Dim pWStr2() As String

        ' Before splitting, the trimmed string's right and then left end are passed through
        ' atStrRightIsDell and atStrLeftIsDell with the separator.
        pSrc = atStrRightIsDell(pSrc.Trim, p区切文字列)
        pSrc = atStrLeftIsDell(pSrc.Trim, p区切文字列)

        pWStr2 = at項目分解(pSrc, p区切文字列)
        ' An input that is blank after trimming splits to Nothing, so no sort runs and at項目結合
        ' returns "". Array.Sort compares strings with the default culture-aware ordering.
        If pWStr2 IsNot Nothing Then Array.Sort(pWStr2)
        pWStr1 = at項目結合(pWStr2, p区切文字列)
        Return pWStr1
    End Function
    ''' <summary>
    ''' pArr is ByRef but is only read.
    ''' </summary>
    Public Function カンマ結合(ByRef pArr() As String) As String
        Dim pWStr1 As String

        pWStr1 = at項目結合(pArr, ",")
        Return pWStr1
    End Function
    Public Function カンマ分解(ByVal pSrc As String) As String()
        Dim pWArr() As String

        pWArr = at項目分解(pSrc, ",")
        Return pWArr
    End Function
    ''' <summary>
    ''' Each element is trimmed as it is joined, and the separator goes only between elements.
    ''' Example: {" a","b "} with "," gives "a,b". Nothing or an empty array gives "".
    ''' </summary>
    Public Function at項目結合(ByRef pArr() As String, Optional ByVal p区切文字列 As String = c項目区切) As String
        Dim i As Integer

        at項目結合 = ""
        If pArr Is Nothing Then Return ""
        If pArr.Length = 0 Then Return ""
        For i = 0 To pArr.Length - 1
            If i > 0 Then at項目結合 = at項目結合 & p区切文字列
            at項目結合 = at項目結合 & pArr(i).Trim
        Next
    End Function
    ''' <summary>
    ''' Splits with Microsoft.VisualBasic.Split, which keeps empty items, and does not trim the
    ''' parts. "a,,b" gives three elements, the middle one "".
    ''' </summary>
    Public Function at項目分解(ByVal pSrc As String, Optional ByVal p区切文字列 As String = c項目区切) As String()
        Dim pArr() As String

        ' A blank or whitespace-only string gives Nothing rather than an empty array, so callers
        ' must test for Nothing. A Nothing input fails on Trim.
        If pSrc.Trim = "" Then Return Nothing

        pArr = Split(pSrc, p区切文字列)
        Return pArr
    End Function
    ''' <summary>
    ''' Empty fields count as items, so "a,,b" gives 3.
    ''' </summary>
    Public Function at項目数返(ByVal pSrc As String, Optional ByVal p区切文字列 As String = c項目区切) As Integer
        Dim pArr() As String

        pArr = Split(pSrc, p区切文字列)
        Return pArr.Length
    End Function
    ''' <summary>
    ''' Compares each raw, untrimmed part with p検査項目 and returns the zero-based index of the first
    ''' match, or -1. Example: ("x,y,z","y") gives 1, while ("x, y","y") gives -1 because of the
    ''' space.
    ''' </summary>
    Public Function at項目位置(ByVal pSrc As String, ByVal p検査項目 As String, Optional ByVal p区切文字列 As String = c項目区切) As Integer
        Dim pWIndex As Integer

        pWIndex = -1
        Dim pArr() As String
        pArr = Split(pSrc, p区切文字列)
        For i = 0 To pArr.Length - 1
            If pArr(i) = p検査項目 Then
                pWIndex = i
                Exit For
            End If
        Next
        Return pWIndex
    End Function
    ''' <summary>
    ''' Uses c項目Max as the cap on the number of items.
    ''' </summary>
    Public Function at項目追加(ByVal pSrc As String, ByVal p追加項目 As String, Optional ByVal p区切文字列 As String = c項目区切) As String
        Return at項目追加(pSrc, p追加項目, c項目Max, p区切文字列)
    End Function
    ''' <summary>
    ''' Puts p追加項目 first, then copies the existing non-blank items that differ from it, in their old
    ''' order, until the count reaches p調整項目数. Example: "b,a,c", add "a", cap 3 gives "a,b,c"; with
    ''' cap 2 the loop stops after "b" and gives "a,b".
    ''' </summary>
    Public Function at項目追加(ByVal pSrc As String, ByVal p追加項目 As String, ByVal p調整項目数 As Integer, Optional ByVal p区切文字列 As String = c項目区切) As String
        Dim pWI As Integer
        Dim pWStr1 As String

        Dim pArr() As String
        pArr = Split(pSrc, p区切文字列)
        pWStr1 = ""
        pWI = 0
        ' The new item is always written first and counted in pWI, so the cap includes it.
        pWStr1 = p追加項目 & p区切文字列
        pWI = 1
        For i = 0 To pArr.Length - 1
            If Not p追加項目 = pArr(i) And Not pArr(i).Trim = "" Then
                pWStr1 = pWStr1 & pArr(i) & p区切文字列
                pWI = pWI + 1
                If pWI >= p調整項目数 Then
                    Exit For
                End If
            End If
        Next
        ' Every append ends with a separator, so the one left at the end is cut off here.
        If pWStr1.Substring(pWStr1.Length - p区切文字列.Length, p区切文字列.Length) = p区切文字列 Then
            pWStr1 = pWStr1.Substring(0, pWStr1.Length - p区切文字列.Length)
        End If

        Return pWStr1

    End Function
    Public Function at項目削除(ByVal pSrc As String, ByVal p削除項目 As String, Optional ByVal p区切文字列 As String = c項目区切) As String
        Return at項目削除(pSrc, p削除項目, c項目Max, p区切文字列)
    End Function
    ''' <summary>
    ''' Keeps the existing non-blank items that differ from p削除項目, up to p調整項目数 of them. Example:
    ''' "a,,b,a" with "a" gives "b".
    ''' </summary>
    Public Function at項目削除(ByVal pSrc As String, ByVal p削除項目 As String, ByVal p調整項目数 As Integer, Optional ByVal p区切文字列 As String = c項目区切) As String
        Dim pWI As Integer
        Dim pWStr1 As String

        Dim pArr() As String
        pArr = Split(pSrc, p区切文字列)
        pWStr1 = ""
        pWI = 0
        pWStr1 = ""
        For i = 0 To pArr.Length - 1
            If Not p削除項目 = pArr(i) And Not pArr(i).Trim = "" Then
                pWStr1 = pWStr1 & pArr(i) & p区切文字列
                pWI = pWI + 1
                If pWI >= p調整項目数 Then
                    Exit For
                End If
            End If
        Next
        ' An empty result returns here, because the Substring check below would fail on a string
        ' shorter than the separator.
        If pWStr1 = "" Then Return pWStr1

        If pWStr1.Substring(pWStr1.Length - p区切文字列.Length, p区切文字列.Length) = p区切文字列 Then
            pWStr1 = pWStr1.Substring(0, pWStr1.Length - p区切文字列.Length)
        End If
        Return pWStr1
    End Function
    Public Function at項目数調整(ByVal pSrc As String, Optional ByVal p区切文字列 As String = c項目区切) As String
        Return at項目数調整(pSrc, c項目Max, p区切文字列)
    End Function
    ''' <summary>
    ''' Keeps the first p調整項目数 items as they are, blanks and duplicates included. Example: "a,,b,c"
    ''' with 3 gives "a,,b". A count of 0 or less gives "".
    ''' </summary>
    Public Function at項目数調整(ByVal pSrc As String, ByVal p調整項目数 As Integer, Optional ByVal p区切文字列 As String = c項目区切) As String
        Dim pWI As Integer
        Dim pWStr1 As String

        Dim pArr() As String
        pArr = Split(pSrc, p区切文字列)
        pWStr1 = ""
        pWI = 0
        pWStr1 = ""
        pWI = 0
        For i = 0 To pArr.Length - 1
            If pWI >= p調整項目数 Then
                Exit For
            End If
            pWStr1 = pWStr1 & pArr(i) & p区切文字列
            pWI = pWI + 1
        Next
        ' Needed for the same reason as in at項目削除: the trailing-separator check cannot run on "".
        If pWStr1 = "" Then Return pWStr1

        If pWStr1.Substring(pWStr1.Length - p区切文字列.Length, p区切文字列.Length) = p区切文字列 Then
            pWStr1 = pWStr1.Substring(0, pWStr1.Length - p区切文字列.Length)
        End If

        Return pWStr1

    End Function
#End Region
#Region "項目フラグ操作用関数"
    ''' <summary>
    ''' Turns a comma-separated list of indexes into a 0/1 flag array of length p配列サイズ. It always
    ''' splits on a comma, not on c項目区切.
    ''' </summary>
    Public Function at項目フラグ配列作成(ByVal pSrc As String, ByVal p配列サイズ As Integer) As Integer()
        Dim pArr As String()
        Dim pWI As Integer
        Dim pIntArr() As Integer
        ' The upper bound is size - 1, so the array has exactly p配列サイズ elements; a size of 0 gives
        ' an empty array.
        ReDim pIntArr(p配列サイズ - 1)

        pWI = 0
        For i = 0 To pIntArr.Length - 1
            pIntArr(i) = 0
        Next
        pArr = pSrc.Split(","c)
        For i = 0 To pArr.Length - 1
            ' Blank entries are skipped, and indexes outside 0 to size - 1 are ignored instead
            ' of raising an error. A repeated index sets the same flag again. Example: "0,2" with
            ' size 5 gives {1,0,1,0,0}.
            If pArr(i).Trim <> "" Then
                pWI = atCInt(pArr(i))
                If pWI >= 0 And pWI <= pIntArr.Length - 1 Then
                    pIntArr(pWI) = 1
                End If
            End If
        Next
        Return pIntArr
    End Function
#End Region
#Region "Array 共通処理"
    '----------------------------------------------------------------------------------------------------
    ' 引き数　String Array に 値を追加する。　Add 　Delete のみ
    '________________________________________________________________________________________ 2010.04.16
    Public Function atArrAdd(ByRef pStr() As String, ByVal pAddStr As String, Optional ByVal pMax As Integer = 0, Optional ByVal pTopFG As Boolean = True) As String()
        ' Returns a new array and leaves the caller's elements as they are. Each entry is trimmed,
        ' blanks are dropped, and any entry equal to the trimmed pAddStr is removed so that it
        ' appears only once. Other repeated entries are kept. pMax 0 means no cap.
        Dim tmpArray() As String
        Dim pWI As Integer

        tmpArray = {}
        pWI = 0

        ' pStr is ByRef, so a Nothing argument leaves the caller's variable holding an empty
        ' array.
        If pStr Is Nothing Then
            ReDim pStr(-1)
        End If

        pAddStr = pAddStr.Trim

        ' With pTopFG the new entry is placed first. Example: {"b","a","c"} plus "a" with pMax 2
        ' gives {"a","b"}.
        If pTopFG = True Then
            ReDim tmpArray(-1)
            pWI = 0
            If Not pAddStr = "" Then
                ReDim Preserve tmpArray(pWI)
                tmpArray(pWI) = pAddStr
                pWI = pWI + 1
            End If

            For i = 0 To pStr.Length - 1
                If Not (pAddStr = pStr(i).Trim) And Not (pStr(i).Trim = "") Then
                    ReDim Preserve tmpArray(pWI)
                    tmpArray(pWI) = pStr(i).Trim
                    pWI = pWI + 1
                    ' pWI already counts the added entry, so pMax limits the total length.
                    If pMax > 0 And pMax <= pWI Then
                        Exit For
                    End If
                End If
            Next
        Else
            pWI = 0
            For i = 0 To pStr.Length - 1
                If Not (pAddStr = pStr(i).Trim) And Not (pStr(i).Trim = "") Then

                    ReDim Preserve tmpArray(pWI)
                    tmpArray(pWI) = pStr(i).Trim
                    pWI = pWI + 1
                    ' In bottom mode a slot is kept free for the entry appended after the loop.
                    ' Example: {"b","a","c"} plus "a" with pMax 2 stops after "b" and gives
                    ' {"b","a"}. A blank pAddStr keeps no slot and is not appended.
                    If pMax > 0 And pMax <= pWI + If(pAddStr = "", 0, 1) Then
                        Exit For
                    End If
                End If
            Next
            If Not pAddStr = "" Then
                ReDim Preserve tmpArray(pWI)
                tmpArray(pWI) = pAddStr
                pWI = pWI + 1
            End If

        End If
        Return (tmpArray)
    End Function
    '---------------------------------------------------------------------------------------------------
    ' 配列データから指定の項目を削除する。
    '___________________________________________________________________________2010.04.16
    Public Function atArrDel(ByRef pStr() As String, ByVal pDelStr As String, Optional ByVal pMax As Integer = 0) As String()
        ' Returns a trimmed copy with blank entries and entries equal to the trimmed pDelStr
        ' removed, keeping at most pMax items when pMax is above 0. The caller's array is replaced
        ' only when it is Nothing.
        Dim tmpArray() As String
        Dim pWI As Integer

        tmpArray = {}
        pWI = 0
        If pStr Is Nothing Then
            ReDim pStr(-1)
        End If
        pDelStr = pDelStr.Trim
        pWI = 0
        ReDim tmpArray(-1)
        For i = 0 To pStr.Length - 1
            If Not (pDelStr = pStr(i).Trim) And Not (pStr(i).Trim = "") Then
                ReDim Preserve tmpArray(pWI)
                tmpArray(pWI) = pStr(i).Trim
                pWI = pWI + 1
                If pMax > 0 And pMax <= pWI Then
                    Exit For
                End If
            End If
        Next

        Return (tmpArray)

    End Function
    '---------------------------------------------------------------------------------------------------
    ' 配列データから指定の項目を削除する。
    ' 名前とともに位置を返す。
    '___________________________________________________________________________2011.11.14
    Public Function atArrDel削除位置(ByRef pStr() As String, ByVal pDelStr As String, Optional ByVal pMax As Integer = 0) As Integer
        ' Works like atArrDel but writes the kept entries back into pStr. It returns the index of
        ' the last entry dropped before the loop ended, either a match or a blank, or -1 if none
        ' was dropped.
        Dim tmpArray() As String
        Dim pWI As Integer
        Dim pI As Integer

        tmpArray = {}
        pWI = 0
        pI = -1
        If pStr Is Nothing Then
            ReDim pStr(-1)
        End If
        pDelStr = pDelStr.Trim
        pWI = 0
        ReDim tmpArray(-1)
        For i = 0 To pStr.Length - 1
            If Not (pDelStr = pStr(i).Trim) And Not (pStr(i).Trim = "") Then
                ReDim Preserve tmpArray(pWI)
                tmpArray(pWI) = pStr(i).Trim
                pWI = pWI + 1
                If pMax > 0 And pMax <= pWI Then
                    Exit For
                End If
            Else
                ' Blank entries also reach this branch. Example: {"a","b",""} with "a" returns 2,
                ' not 0.
                pI = i
            End If
        Next
        pStr = tmpArray
        Return pI
    End Function
    '---------------------------------------------------------------------------------------------------
    ' 配列データから指定位置の項目を削除する。
    '___________________________________________________________________________2010.04.16
    Public Function atArrDelIndex(ByRef pStr() As String, ByVal pIndex As Integer, Optional ByVal pMax As Integer = 0) As String()
        ' Drops the entry at pIndex and trims the others. Blank entries are kept. An out-of-range
        ' pIndex returns a trimmed copy of the whole array.
        Dim tmpArray() As String
        Dim pWI As Integer

        tmpArray = {}
        pWI = 0
        ReDim tmpArray(-1)
        For i = 0 To pStr.Length - 1
            If Not pIndex = i Then
                ReDim Preserve tmpArray(pWI)
                tmpArray(pWI) = pStr(i).Trim
                pWI = pWI + 1
                If pMax > 0 And pMax <= pWI Then
                    Exit For
                End If
            End If
        Next

        Return (tmpArray)

    End Function


    ''' <summary>
    ''' コンボボックスに項目を追加する
    ''' </summary>
    Public Function atCmb_項目追加(ByRef pCmb As System.Windows.Forms.ComboBox) As String
        ' Moves the combo's current text to the top of its list as a history entry and returns
        ' that text.
        Dim i As Integer
        Dim pWStr1 As String
        i = 0
        pWStr1 = ""
        Try
            pWStr1 = pCmb.Text.Trim
            ' The text is inserted before the search starts, so the loop below starts at index 1
            ' to skip this new copy.
            pCmb.Items.Insert(0, pWStr1) '追加
            ' Searches from the bottom and removes only the first older copy it finds. Example:
            ' {"x","y"} with text "y" becomes {"y","x","y"} and then {"y","x"}.
            For i = pCmb.Items.Count - 1 To 1 Step -1
                If pCmb.GetItemText(pCmb.Items(i)) = pWStr1 Then
                    pCmb.Items.RemoveAt(i)
                    ' The text is set again after the list changes so that the box shows the added
                    ' string.
                    pCmb.Text = pWStr1
                    Return pWStr1
                End If
            Next
            pCmb.Text = pWStr1
            Return pWStr1 '追加文字列をコンボボックスにセット

        Catch ex As Exception
            pCmb.Text = pWStr1
            Return pWStr1 '追加文字列をコンボボックスにセット
        End Try

    End Function
    Public Sub atCmb_設定(ByRef pCmb As System.Windows.Forms.ComboBox, ByVal pSrc As String, Optional ByVal pClearFG As Boolean = True, Optional ByVal p空AddFG As Boolean = False)
        atCmb_設定(pCmb, pSrc, c項目区切, pClearFG, p空AddFG)
    End Sub
    ''' <summary>
    ''' Splits pSrc on p区切 and adds each trimmed part through atCmb_項目追加最後, so repeats are skipped
    ''' and so are blanks unless p空AddFG is set. With pClearFG False the new parts go after the
    ''' existing items.
    ''' </summary>
    Public Sub atCmb_設定(ByRef pCmb As System.Windows.Forms.ComboBox, ByVal pSrc As String, ByVal p区切 As String, Optional ByVal pClearFG As Boolean = True, Optional ByVal p空AddFG As Boolean = False)

        Dim pIndex As Integer
        Dim pWArr() As String
        pIndex = 0
        pWArr = Split(pSrc, p区切)
        Try
            If pClearFG = True Then
                pCmb.Items.Clear() ' 項目を取り出し
            End If
            For pIndex = 0 To pWArr.Length - 1
                atCmb_項目追加最後(pCmb, pWArr(pIndex).Trim, p空AddFG) '追加
            Next
            ' Shows the first item. If the list is empty, Items(0) throws, the Catch swallows it,
            ' and the text stays as it was.
            pCmb.Text = pCmb.GetItemText(pCmb.Items(0))
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    Public Function atCmb_項目文字列作成(ByRef pCmb As System.Windows.Forms.ComboBox) As String
        Return atCmb_項目文字列作成(pCmb, c項目区切)
    End Function
    ''' <summary>
    ''' コンボボックスの項目数を制限して、文字列にする
    ''' </summary>
    Public Function atCmb_項目文字列作成(ByRef pCmb As System.Windows.Forms.ComboBox, ByVal p区切 As String) As String
        ' Joins the display text of each item with p区切 so that atCmb_設定 can restore the list
        ' later.
        Dim i As Integer
        Dim pWStr1 As String
        pWStr1 = ""
        i = 0

        ' This call removes items from the combo itself, so only the first cCmb項目max items are
        ' kept in the box and in the result.
        atCmb_項目削除(pCmb, cCmb項目max)
        Try
            For i = 0 To pCmb.Items.Count - 1
                If i > 0 Then pWStr1 = pWStr1 & p区切
                pWStr1 = pWStr1 & pCmb.GetItemText(pCmb.Items(i))
            Next
            Return pWStr1

        Catch ex As Exception
            ' On failure the result is this fixed text and not "", so a caller storing it would
            ' save the message as a value.
            Return "Err On atCmb_項目文字列作成"
        End Try
    End Function
    Public Function atCmb_項目追加(ByRef pCmb As System.Windows.Forms.ComboBox, ByRef p項目 As String, Optional ByVal ptInsert As Integer = 0) As Integer
        Dim i As Integer


        i = 0

        Try
            ' Every item equal to the trimmed p項目 is removed before it is inserted at ptInsert.
            ' Because p項目 is ByRef, the caller's string comes back trimmed. The result is -1
            ' either way.
            p項目 = p項目.Trim
            ' Removes from the end so that each RemoveAt leaves the lower indexes that are still
            ' to be checked unchanged.
            For i = pCmb.Items.Count - 1 To 0 Step -1
                If pCmb.GetItemText(pCmb.Items(i)) = p項目 Then
                    pCmb.Items.RemoveAt(i)
                End If
            Next
            pCmb.Items.Insert(ptInsert, p項目) '追加
            Return -1

        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Adds the trimmed item at the end unless it is already present, or unless it is blank and
    ''' p空AddFG is False.
    ''' </summary>
    Public Sub atCmb_項目追加最後(ByRef pCmb As System.Windows.Forms.ComboBox, ByRef p項目 As String, Optional ByVal p空AddFG As Boolean = False)
        Dim i As Integer


        i = 0

        Try
            p項目 = p項目.Trim
            If p空AddFG = False And p項目 = "" Then
                Exit Sub
            End If
            ' Every entry, the first included, blocks a repeat.
            For i = pCmb.Items.Count - 1 To 0 Step -1
                If pCmb.GetItemText(pCmb.Items(i)) = p項目 Then
                    Exit Sub
                End If
            Next
            pCmb.Items.Add(p項目) '追加
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Removes only the highest-index item whose display text equals the trimmed p項目 and returns
    ''' that index, or -1 if none is found or an error occurs.
    ''' </summary>
    Public Function atCmb_項目削除(ByRef pCmb As System.Windows.Forms.ComboBox, ByVal p項目 As String) As Integer
        Dim i As Integer
        Dim pCmbStr As String
        i = 0
        pCmbStr = ""
        p項目 = p項目.Trim
        Try
            For i = pCmb.Items.Count - 1 To 0 Step -1
                pCmbStr = pCmb.GetItemText(pCmb.Items(i))
                If pCmb.GetItemText(pCmb.Items(i)) = p項目 Then
                    pCmb.Items.RemoveAt(i)
                    Return i
                End If
            Next

        Catch ex As Exception
            Return -1
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Caps the combo at cCmb項目max items.
    ''' </summary>
    Public Sub atCmb_項目削除(ByRef pCmb As System.Windows.Forms.ComboBox)
        atCmb_項目削除(pCmb, cCmb項目max)
    End Sub
    ''' <summary>
    ''' Removes items from index pMax upward, starting at the end. The loop stops at index 1, so the
    ''' first item is never removed, and a pMax of 0 still leaves one item. Example: 12 items with
    ''' pMax 10 removes indexes 11 and 10.
    ''' </summary>
    Public Sub atCmb_項目削除(ByRef pCmb As System.Windows.Forms.ComboBox, ByVal pMax As Integer)
        Dim i As Integer
        i = 0
        Try
            For i = pCmb.Items.Count - 1 To 1 Step -1
                If i >= pMax Then
                    pCmb.Items.RemoveAt(i)
                Else
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the list with the trimmed array elements. Unlike the string overload, it keeps
    ''' blanks and duplicates.
    ''' </summary>
    Public Sub atCmb_設定(ByRef pCmb As System.Windows.Forms.ComboBox, ByRef pArr() As String)
        Dim pIndex As Integer
        pIndex = 0
        Try
            pCmb.Items.Clear() ' 項目を取り出し
            For pIndex = 0 To pArr.Length - 1
                pCmb.Items.Add(pArr(pIndex).Trim)
            Next

            ' An empty array makes Items(0) throw. The Catch ignores it, so the combo is left
            ' empty.
            pCmb.Text = pCmb.GetItemText(pCmb.Items(0))
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the trimmed display text of each item: an empty combo gives an empty array, and an
    ''' exception gives Nothing.
    ''' </summary>
    Public Function atCmb_配列(ByRef pCmb As System.Windows.Forms.ComboBox) As String()
        Dim pRetArr() As String
        Dim pWI As Integer
        pRetArr = {}
        pWI = 0
        Try
            For pWI = 0 To pCmb.Items.Count - 1
                ReDim Preserve pRetArr(pWI)
                pRetArr(pWI) = pCmb.GetItemText(pCmb.Items(pWI)).Trim
            Next
            Return pRetArr
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region "List 共通処理"

    ''' <summary>
    ''' Appends the split parts to the existing items without clearing them and without trimming or
    ''' skipping blanks.
    ''' </summary>
    Public Sub atListBoxOut(ByRef pListBox As System.Windows.Forms.ListBox, ByVal pStr As String, Optional ByVal p区切 As String = vbCrLf)
        Dim pArr() As String
        Dim i As Integer
        pArr = Split(pStr, p区切)

        ' BeginUpdate and EndUpdate stop the list from redrawing after each Add.
        pListBox.BeginUpdate()
        For i = 0 To pArr.Length - 1
            pListBox.Items.Add(pArr(i)) ' 追加
        Next
        pListBox.EndUpdate()
    End Sub
    Public Function atListBoxToString(ByRef pListBox As System.Windows.Forms.ListBox, Optional ByVal p区切 As String = vbCrLf) As String
        Dim pWStr As String
        Dim i As Integer
        pWStr = ""
        For i = 0 To pListBox.Items.Count - 1
            ' A separator follows every item, the last one included. Example: {"a","b"} gives "a"
            ' CRLF "b" CRLF, which atListBoxOut would read back as three items, the last one "".
            pWStr = pWStr & pListBox.Items(i).ToString & p区切
        Next
        Return pWStr
    End Function
#End Region

    ''' <summary>
    ''' Marks the start of a trailing comment in an INI value; VB6IniFileReadFullPathCut passes each
    ''' value to GetLeftStr with it.
    ''' </summary>
    Public Const cMailDlyComment As String = ";"
    ''' <summary>
    ''' Ansi Declare with LPStr marshalling, so section, key, value and path are passed as ANSI
    ''' strings.
    ''' </summary>
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The buffer is a plain ByVal String. In a VB Declare such a string is passed as a writable
    ''' buffer, which lets the API fill it in place.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpAppName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns the API result, which is nonzero on success. KeyWord and WriteData are ByRef but are
    ''' only passed on. In the Win32 API a Nothing key removes the whole section, and a Nothing
    ''' value removes the key.
    ''' </summary>
    Public Function VB6IniFileWriteFullPath(ByVal IniFileName As String, ByVal Section As String, ByRef KeyWord As String, ByRef WriteData As String) As Integer
        Return WritePrivateProfileString(Section, KeyWord, WriteData, IniFileName)
    End Function
    Public Function VB6IniFileReadFullPath(ByVal IniFileName As String, ByVal Section As String, ByVal KeyWord As String, Optional ByVal pDefault As String = "") As String
        Dim lRet As Integer
        Dim pWStr1 As String

        pWStr1 = ""
        ' Fills the buffer with 16000 spaces so the API has room to write. A longer value is cut
        ' to fit the buffer.
        pWStr1 = pWStr1.PadRight(16000, " ")
        lRet = GetPrivateProfileString(Section, KeyWord, pDefault, pWStr1, 16000, IniFileName)
        ' The API ends the value with a null character. The part before the first null is the
        ' result, and the spaces after it are dropped. If the key is missing, pDefault is
        ' returned.
        Return Microsoft.VisualBasic.Left(pWStr1, InStr(pWStr1, vbNullChar) - 1)
    End Function
    ''' <summary>
    ''' Reads the value and keeps the part that GetLeftStr returns for the ";" marker.
    ''' </summary>
    Public Function VB6IniFileReadFullPathCut(ByVal IniFileName As String, ByVal Section As String, ByVal KeyWord As String, Optional ByVal pDefault As String = "") As String
        Dim pWStr1 As String
        pWStr1 = VB6IniFileReadFullPath(IniFileName, Section, KeyWord, pDefault)
        pWStr1 = GetLeftStr(pWStr1, cMailDlyComment)
        Return pWStr1
    End Function
#Region "レジストリー　関数"
    ''' <summary>
    ''' Joins the trimmed parts with "\" into one key path. Example: ("App","Sec","Sub","Name",v)
    ''' writes Name under HKEY_CURRENT_USER\Software\At\App\Sec\Sub.
    ''' </summary>
    Private Function SaveRegistrySetting(ByVal appName As String, ByVal section As String, ByVal subSection As String, ByVal valueName As String, ByVal pValue As Object) As Integer
        Return SaveRegistrySetting(appName.Trim & "\" & section.Trim & "\" & subSection.Trim, valueName, pValue)
    End Function
    Private Function SaveRegistrySetting(ByVal appName As String, ByVal section As String, ByVal valueName As String, ByVal pValue As Object) As Integer
        Return SaveRegistrySetting(appName.Trim & "\" & section.Trim, valueName, pValue)
    End Function
    ''' <summary>
    ''' Every overload ends here, so every value is stored under Software\At in the current user's
    ''' hive.
    ''' </summary>
    Private Function SaveRegistrySetting(ByVal appName As String, ByVal valueName As String, ByVal pValue As Object) As Integer
        Dim pWStr1 As String
        pWStr1 = "Software\At\" & appName.Trim
        Return WriteRegistryValue(pWStr1, valueName, pValue)
    End Function
    Private Function WriteRegistryValue(ByVal keyPath As String, ByVal valueName As String, ByVal pValue As Object) As Integer
        Try
            ' CreateSubKey opens the key if it exists and otherwise creates it, with any missing
            ' parent keys.
            Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(keyPath, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' The registry value kind follows the .NET type of pValue: a String is stored as a
            ' string value and an Integer as a DWORD.
            key.SetValue(valueName, pValue) 'レジストリ値を作成 
            key.Close()
            Return 1
        Catch ex As Exception
            ' Errors are shown to the user in a message box and also reported by returning -1. The
            ' result is 1 on success.
            MsgBox("RegistrySet Error " & ex.Message)
            Return -1
        End Try
    End Function
#End Region

End Class
