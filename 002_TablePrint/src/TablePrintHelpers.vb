''' <summary>
''' Provides module-level helpers for string slicing and padding, masking credentials in key=value
''' text, Shift_JIS byte-length handling, lenient number parsing, quoted CSV splitting, per-user
''' registry settings, log writing and rotation, and guessing a field type for grid columns. Most
''' functions stand alone, but a few chains matter: MaskCredentials runs MaskField once per keyword,
''' and MaskField calls convertSafeString repeatedly, feeding each masked output back in as the next
''' input. ParseInteger and the type guessing rely on lower-level helpers (ExtractNumericPrefix,
''' ClassifyValue, NullToEmptyDefault). GetGridColumnType gathers grid cells into an array for
''' InferColumnType, which applies the same rules that ScanGridColumnType applies to the grid
''' directly. Registry reads and writes build a path below one fixed HKEY_CURRENT_USER subkey and
''' then share one raw accessor each, while log writes and file rotation use Shift_JIS and report
''' failures through message boxes.
''' </summary>
Module TablePrintHelpers

    ''' <summary>
    ''' One-letter field-type codes. The inference functions below only ever return TypeString,
    ''' TypeCode, TypeCurrency or TypeDate; TypeCodeToLabel names those four plus TypeTime, and
    ''' every other code gets its fallback label.
    ''' </summary>
    Public Const TypeString As String = "S"
    Public Const TypeZipCode As String = "Z"
    Public Const TypeCode As String = "H"
    Public Const TypeLabel As String = "L"
    Public Const TypeCurrency As String = "C"
    Public Const TypeDate As String = "D"
    Public Const TypeTime As String = "T"
    Public Const TypeRate As String = "R"
    Public Const TypeBoolean As String = "B"
    Public Const TypeEnumeration As String = "E"

    Public Const MaxValue As Integer = 9999

    Public Const ModeNone As Integer = 0
    Public Const ModeFirst As Integer = 1
    Public Const ModeSecond As Integer = 2
    Public Const ModeThird As Integer = 3

    ''' <summary>
    ''' SplitRecords's default separator.
    ''' </summary>
    Public Const TildeSeparator As String = "~!"
    Public Const CaretPipeSeparator As String = "^|"

    ''' <summary>
    ''' Root for every registry path built by the ReadRegistryValue and WriteRegistryValue
    ''' overloads. It is opened under HKEY_CURRENT_USER, so settings are kept per Windows user.
    ''' </summary>
    Private Const RegistryDir As String = "Software\TablePrint\"

    ''' <summary>
    ''' In the shown code, only ExtractAfterSeparator uses this; it removes text up to the first
    ''' occurrence.
    ''' </summary>
    Public Const ColonSeparator As String = "::"

    '値の分類
    Private Const ClassInteger As Integer = 1
    ''' <summary>
    ''' Classification codes produced by ClassifyValue. In the inference loops the running kind
    ''' never leaves ClassOther once it is set, ClassDecimal and ClassAlphaNumeric replace each
    ''' other, and ClassInteger is taken only while nothing else has been seen.
    ''' </summary>
    Private Const ClassDecimal As Integer = 2
    Private Const ClassAlphaNumeric As Integer = 3
    Private Const ClassOther As Integer = 9

    ''' <summary>
    ''' 指定ミリ秒の間、イベントを処理しながら待つ
    ''' </summary>
    ''' <param name="milliseconds">待ち時間（ミリ秒）</param>
    ''' <remarks></remarks>
    Public Sub WaitWithEvents(ByVal milliseconds As Integer)
        ' Waits in 10 ms sleeps and pumps the message queue after each one, so the UI keeps
        ' repainting and handling input. Only sleep time is counted, so the real wait is at least
        ' the request, rounded up to a multiple of 10 ms; zero or a negative value returns at
        ' once. Because DoEvents runs event handlers, the calling code can be re-entered while it
        ' waits.
        Dim interval As Integer = 10
        Dim elapsed As Integer = 0
        Do While elapsed < milliseconds
            System.Threading.Thread.Sleep(interval)
            elapsed = elapsed + interval
            Application.DoEvents()
        Loop
    End Sub

    '-------------------------------------------------------------------- 
    ' 文字列置換（大文字小文字を区別しない）
    '-------------------------------------------------------------------- 
    Public Function ReplaceIgnoreCase(ByVal Data As String, ByVal search As String,
           ByVal replacement As String) As String
        ' Replaces every occurrence by cutting the string around each match, rejoining the pieces
        ' with the replacement, and then searching again.
        Dim before As String
        Dim after As String
        Dim ptNow As Integer = -1
        before = ""
        after = ""
        'もし、２つの文字列が同じなら、 
        If search.ToUpper = replacement.ToUpper Then
            ' When search and replacement differ only in letter case, the text comes back
            ' untouched, so matched text keeps its original case.
            Return Data
        End If
        ' Matching is ordinal and ignores case. The index is 0-based while Left and Mid$ below are
        ' 1-based, which is why the Mid$ start adds 1.
        ptNow = Data.IndexOf(search, System.StringComparison.OrdinalIgnoreCase)
        '第一ポインタ 初期処理 
        ' 文字列の位置検索ループ 
        Do While ptNow >= 0
            '見つかった位置で、文字列を折る 
            before = Microsoft.VisualBasic.Left(Data, ptNow)
            ' Example: Data "aXb", search "x", replacement "yy": ptNow is 1, before is "a", after
            ' is Mid$ from 3 for 1 character, "b", so Data becomes "ayyb" and the next search
            ' starts at index 3.
            after = Microsoft.VisualBasic.Mid$(Data, ptNow + search.Length + 1,
                            Data.Length - (ptNow + search.Length))
            Data = before + replacement + after
            ' 連結 
            ' The search goes on after the inserted text, so a replacement that contains search
            ' is not replaced again.
            ptNow = Data.IndexOf(search, ptNow + replacement.Length, System.StringComparison.OrdinalIgnoreCase)
        Loop
        ' ループの最後 
        Return Data
    End Function
    ' End of :ReplaceIgnoreCase 
    '--------------------------------------------------------------------- 
    ' パイプ文字列から先頭の分割文字::までを取り除く関数
    Public Function ExtractAfterSeparator(ByVal s As String) As String
        Dim result As String
        Dim Len1 As Integer
        Dim separatorPosition As Integer
        ' The input is trimmed first, so positions below refer to the trimmed text. The result
        ' keeps any spaces that follow the separator, as in "a:: b" giving " b".
        s = Trim(s)
        Len1 = Len(s)
        separatorPosition = InStr(s, ColonSeparator)
        If separatorPosition > 0 Then
            ' The offset 2 is the length of ColonSeparator. Example: "abc::def" gives
            ' separatorPosition 4 and Mid from 6 for 3 characters, "def". Only the first "::" is
            ' removed; without one, the trimmed input is returned.
            result = Mid$(s, separatorPosition + 2, Len1 - separatorPosition - 1)
        Else
            result = s
        End If
        ExtractAfterSeparator = result
    End Function
    ' ExtractAfterSeparator
    '--------------------------------------------------------------------- 
    ' パイプ文字列中の パスワード、PWD、 パスワードPASSWORD IDの文字列を *****にする
    Public Function MaskCredentials(ByVal s As String) As String
        ' Masks the value after each keyword in turn. Matching ignores case and also finds
        ' keywords inside longer words, so the ID pass already masks the value of UID=..., and the
        ' UID pass then finds an already masked value. Line breaks and tabs come back as spaces
        ' even when nothing is masked.
        s = MaskField(s, "PWD")
        s = MaskField(s, "PASSWORD")
        s = MaskField(s, "ID")
        s = MaskField(s, "UID")

        Return s
    End Function
    ' MaskCredentials
    '---------------------------------------------------------------------
    ' password=xxxxx の　の　xxxxを　****にする
    Public Function MaskField(ByVal sData As String, ByVal cWord As String) As String
        Dim sOut As String = ""
        Dim i As Integer
        ' Searching starts at character 1. Each convertSafeString call returns the 1-based
        ' position of the keyword, or 0 when no further match exists. The next search begins one
        ' character later in the masked output. Masking only changes text after the equals sign,
        ' so positions up to the match stay valid in the new string, and every occurrence is
        ' visited once.
        i = 1
        '検索開始位置検索キーワードの前にあるかどうかわからないので考慮
        While i > 0
            i = convertSafeString(sData, sOut, cWord, i)
            If i = 0 Then
                Return sOut
            End If
            i = i + 1
            sData = sOut
        End While
        Return sOut
    End Function
    '--------------------------------------------------------------------- 
    ' password=xxxxx の　の　xxxxを　****にする
    Private Function convertSafeString(ByVal sIn As String,
                    ByRef sOut As String, ByVal Keyword As String,
                    ByVal iStart As Integer) As Integer
        ' Works on two copies. sPipe keeps the original letters for the output, and s1 is an
        ' upper-cased copy used only for searching, so a position found in s1 is used to cut
        ' sPipe.
        Dim sPipe As String = sIn
        Dim ipt1, ipt2 As Integer '第一ポインタ
        Dim ptNow As Integer
        Dim s1 As String = ""
        ipt1 = 0
        ipt2 = 0
        ptNow = 0
        Dim spd As String = ""
        '改行、タブ除去
        sPipe = ReplaceIgnoreCase(sPipe, vbCrLf, " ")
        sPipe = ReplaceIgnoreCase(sPipe, vbTab, " ")
        'シンプルのため、大文字に統一
        s1 = sPipe.ToUpper
        Keyword = Keyword.ToUpper
        ' InStr takes a 1-based start. A result of 0 means the keyword is absent from iStart
        ' onward; the function then returns 0, which ends MaskField's loop.
        ptNow = InStr(iStart, s1, Keyword, CompareMethod.Binary)
        If ptNow < 1 Then
            sOut = sPipe
            Return 0
        End If
        ' The value runs from the first equals sign after the keyword to the first semicolon, or
        ' to the first closing bracket when no semicolon follows. Both searches start at the
        ' keyword, not at the equals sign.
        ipt1 = InStr(ptNow, s1, "=", CompareMethod.Binary)
        ipt2 = InStr(ptNow, s1, ";", CompareMethod.Binary)
        If ipt2 = 0 Then
            ipt2 = InStr(ptNow, s1, "]", CompareMethod.Binary)
        End If
        ' Masking happens only when an equals sign follows the keyword. Otherwise the text is
        ' returned as it is, along with the match position, so the caller moves on.
        If ptNow < ipt1 Then
            spd = Mid$(sPipe, ptNow + Len(Keyword), ipt1 - (ptNow + Len(Keyword)))
            spd = spd.Trim
            ' Anything other than blanks between the keyword and the equals sign, as in PWDX=1,
            ' means this match is not that key, so nothing is masked.
            If spd <> "" Then
                'password の場合 異常？なpassword=;
                'passwordの間にさらにpasswordなどあるパターン？
                sOut = sPipe
                Return ptNow
            End If
            ' Example: "UID=sa;PWD=secret;" with PWD gives ptNow 8, ipt1 11 and ipt2 18, so
            ' "UID=sa;PWD=" is joined to "*****" and to ";". When the terminator is missing or
            ' lies before the equals sign, everything after the equals sign is replaced.
            If ipt1 < ipt2 Then
                'password=xxx;
                spd = Mid$(sPipe, 1, ipt1) & "*****" &
                    Mid$(sPipe, ipt2, Len(s1) - ipt2 + 1)
            Else
                spd = Mid$(sPipe, 1, ipt1) & "*****"
            End If
            sOut = spd
            Return ptNow
        End If
        sOut = sPipe
        Return ptNow
    End Function
    '---------------------------------------------------------------------

    ''' <summary>
    ''' 今日の日付をyyyymmdd　の数値で返す
    ''' </summary>
    ''' <returns>整数</returns>
    ''' <remarks></remarks>
    Public Function GetTodayDateNumber() As Integer
        ' Formats the local date as eight digits and parses it, giving the integer form that
        ' FormatDateNumber takes.
        Return ParseInteger(DateTime.Now.ToString("yyyyMMdd"))
    End Function

    ''' <summary>
    ''' yyyymmdd型の整数を表示用に変換 スラッシュつき
    ''' </summary>
    ''' <param name="yyyymmdd">変換元の整数ex.20000418</param>
    ''' <param name="insertZero">ゼロパディングするかどうか</param>
    ''' <returns>文字列 ex. 2000/04/18</returns>
    ''' <remarks></remarks>
    Public Function FormatDateNumber(yyyymmdd As Integer, _
                                Optional ByVal insertZero As Boolean = True) As String
        Dim yyyy, mm, dd As Integer

        ' CInt rounds instead of truncating. For valid month and day values the dropped fractions
        ' stay below .5: the year quotient's fraction is at most .1231 and the month quotient's is
        ' at most .31. The rounding therefore gives the plain integer parts.
        yyyy = CInt(yyyymmdd / 10000)
        mm = CInt((yyyymmdd Mod 10000) / 100)
        dd = (yyyymmdd Mod 100)
        ' Zero or a negative value gives a blank mask with the same ten-character width as a
        ' padded result.
        If yyyymmdd < 1 Then
            Return "    /  /  "
        End If
        ' Without padding, single-digit months and days print as one digit, so the result width
        ' varies.
        If insertZero Then
            Return yyyy.ToString & "/" & PadTwoDigits(mm) & "/" & PadTwoDigits(dd)
        End If
        Return yyyy.ToString & "/" & mm.ToString & "/" & dd.ToString
    End Function

    ''' <summary>
    ''' 数値をゼロパディングで2桁の文字列にして返す
    ''' </summary>
    ''' <param name="num">ゼロパディングしたい数値</param>
    ''' <param name="zeroPadding">ゼロでなくcharにしたいならこのパラメータで指定（デフォルトは0)</param>
    ''' <returns>文字列 ex 小さい数字00～09</returns>
    ''' <remarks></remarks>
    Public Function PadTwoDigits(num As Integer, _
                                        Optional ByVal zeroPadding As String = "0") As String
        ' Delegates to PadNumber, so values are clamped to 0–99 before padding.
        Return PadNumber(num, 2, zeroPadding)
    End Function

    '''<summary>
    '''  桁数を指定してゼロパディングした文字列を返す
    '''</summary>
    '''<param name="num">ゼロパディングしたい数値</param>
    '''<param name="keta">桁数</param>
    '''<param name="zeroPadding">ゼロでなくcharにしたいならこのパラメータで指定（デフォルトは0)</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function PadNumber(num As Integer, _
                                        Optional ByVal keta As Integer = 2, _
                                        Optional ByVal zeroPadding As String = "0") As String
        ' The width is capped at 9 because 10^9 - 1 is the largest all-nines value that fits in an
        ' Integer.
        If keta > 9 Then
            keta = 9
        End If
        Dim largest As Integer = CInt((10 ^ keta) - 1)
        Dim padded As String = ""
        ' Fifteen copies of the first character of zeroPadding go in front of the number, and the
        ' rightmost keta characters are kept. Because keta is at most 9 and the clamped number has
        ' at most keta digits, the prefix is always long enough.
        padded = padded.PadRight(15, CChar(zeroPadding))
        If num < 0 Then
            num = 0
        End If
        If num > largest Then
            num = largest
        End If
        ' Example: PadNumber(7, 3) keeps the right three characters of fifteen zeros plus "7",
        ' giving "007". PadNumber(1234, 2) clamps to 99 first. A negative number becomes 0, giving
        ' "00" for keta 2.
        Return RightChars(padded & num.ToString, keta)
    End Function

    ''' <summary>
    ''' 文字列の右側を切り出して返す
    ''' </summary>
    ''' <param name="val">切り出す対象文字列</param>
    ''' <param name="len">何文字目まで右から切り出すか</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function RightChars(val As String, len As Integer) As String
        ' A negative length gives an empty string, and a length beyond the text returns the whole
        ' text, so Substring never gets an out-of-range request.
        If len < 0 Then
            Return ""
        End If
        If val.Length < len Then
            Return val
        End If
        Return val.Substring(val.Length - len, len)
    End Function

    ''' <summary>
    ''' パイプ文字列を"~!"を区切りとして分解する
    ''' </summary>
    ''' <param name="sTarget">分解対象</param>
    ''' <param name="sSeparator">分解文字</param>
    ''' <returns>文字列配列</returns>
    ''' <remarks></remarks>
    Public Function SplitRecords(sTarget As String, _
                                 Optional sSeparator As String = TildeSeparator) As String()
        ' Uses the Visual Basic Split, which matches the whole separator string. Input that lacks
        ' the separator comes back as a one-element array.
        Return Split(sTarget, sSeparator)
    End Function
    ''' <summary>
    ''' "で挟まれていたら除去
    ''' </summary>
    ''' <param name="s">対象文字列</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function UnquoteString(ByVal s As String) As String
        ' Strips one enclosing pair only when both ends are double quotes, as in "abc" becoming
        ' abc. Inner quotes, doubled or not, stay as they are. All three tests run because And
        ' does not short-circuit; LeftChars and RightChars return an empty string unchanged, so an
        ' empty input reaches the final Return.
        If s.Length >= 2 And LeftChars(s, 1) = """" And RightChars(s, 1) = """" Then
            Return s.Substring(1, s.Length - 2)
        End If
        Return s
    End Function


    ''' <summary>
    ''' 文字列の左側を切り出して返す
    ''' </summary>
    ''' <param name="val">切り出し対象文字列</param>
    ''' <param name="len">何文字目まで左側から取り出すか</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function LeftChars(val As String, len As Integer) As String
        ' Same bounds handling as RightChars, but it takes characters from the start.
        If len < 0 Then
            Return ""
        End If
        If val.Length < len Then
            Return val
        End If
        Return val.Substring(0, len)
    End Function
    ''' <summary>
    ''' 文字列の長さを制限。Byte対応。
    ''' </summary>
    ''' <param name="s">対象文字列</param>
    ''' <param name="size">最大バイト数</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function TruncateShiftJis(ByVal s As String, ByVal size As Integer) As String
        Dim bt() As Byte
        Dim i, n, bc, ln As Integer
        Dim rs As String = ""
        ' Comparing a String with Nothing is also true for an empty string, so both give an empty
        ' result.
        If s = Nothing Then Return ""

        '文字列をバイト配列へ変換
        bt = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(s)
        ln = bt.Length
        ' Text that already fits in size bytes is returned unchanged. Otherwise the scan decides
        ' whether the byte at index size - 1 must also be dropped.
        If ln <= size Then Return s
        bc = 0

        'size分まで、１バイトコードか２バイトコードかを調べる。
        For n = 0 To size - 1
            ' The ranges 0x81–0x9F and 0xE0–0xFC are Shift_JIS lead bytes. bc is 1 right after a
            ' lead byte, so the next byte is always treated as its trail byte even if its value
            ' lies in a lead range, which keeps the pairs in step from the start.
            If bc = 0 And (((bt(n) >= &H81) And (bt(n) <= &H9F)) _
                Or ((bt(n) >= &HE0) And (bt(n) <= &HFC))) Then
                '２バイトの文字コード１バイトめ
                bc = 1
            ElseIf (bc = 1) Then
                '２バイト文字コード２バイトめ
                bc = 0
            Else
                '１バイト文字コード
            End If
        Next n
        ' Example: two double-byte characters take four bytes. With size 3 the scan sees lead,
        ' trail, lead and leaves bc at 1, so only the first two bytes, one whole character, are
        ' decoded rather than half a character.
        If bc = 1 Then
            'sizeの位置が２バイト文字の１バイトめなら１コマ減らす。
            i = size - 1
        Else
            i = size
        End If
        'ｓ切り出し
        rs = System.Text.Encoding.GetEncoding("Shift_JIS").GetString(bt, 0, i)
        Return rs
    End Function
    ''' <summary>
    ''' バイト数の算出
    ''' </summary>
    ''' <param name="s">対象文字列</param>
    ''' <returns>整数</returns>
    ''' <remarks></remarks>
    Public Function ShiftJisByteCount(ByVal s As String) As Integer
        Dim bt() As Byte

        ' Counts bytes in Shift_JIS, where ASCII takes one byte and double-byte characters take
        ' two; this is the same measure TruncateShiftJis uses.
        bt = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(s)
        Return bt.Length

    End Function
    ''' <summary>
    ''' データがNothingか、NULLなら幾つかのデフォルトを設定し返す
    ''' </summary>
    ''' <param name="val">型によっては、0、""、Falseを返す</param>
    ''' <returns>TYPEにより場合分け</returns>
    ''' <remarks></remarks>
    Public Function NullToEmptyDefault(val As Object) As Object
        ' Nothing and DBNull.Value are not instances of any listed type, so both reach the final
        ' branch and return an empty string. Any non-null value passes through unchanged.
        If val Is Nothing Or IsDBNull(val) Then
            If TypeOf val Is Byte Then
                Return 0
            ElseIf TypeOf val Is Int16 Then
                Return 0
            ElseIf TypeOf val Is Int32 Then
                Return 0
            ElseIf TypeOf val Is Int64 Then
                Return 0
            ElseIf TypeOf val Is Decimal Then
                Return 0
            ElseIf TypeOf val Is Single Then
                Return 0
            ElseIf TypeOf val Is Double Then
                Return 0
            ElseIf TypeOf val Is DateTime Then
                Return 0
            ElseIf TypeOf val Is String Then
                Return ""
            ElseIf TypeOf val Is Boolean Then
                Return False
            Else
                Return ""
            End If

        End If
        Return val
    End Function


    ''' <summary>
    ''' 文字列を整数にして返す。
    ''' </summary>
    ''' <param name="s">文字列</param>
    ''' <returns>整数、Nullなら0を返す。</returns>
    ''' <remarks></remarks>
    Public Function ParseInteger(s As String) As Integer
        Try
            ' An empty string also compares equal to Nothing here, so both give 0.
            If s = Nothing Then
                Return 0
            End If
            ' Only the leading numeric part is converted. "1,234 units" gives 1234, and "12.6"
            ' gives 13 because the conversion to Integer rounds. A prefix that still cannot
            ' convert, such as empty text or a lone "-", raises an exception that is caught and
            ' gives 0.
            s = ExtractNumericPrefix(s)
            Return CType(s, Integer)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' オブジェクト型を整数に変換。
    ''' </summary>
    ''' <param name="s">オブジェクト</param>
    ''' <returns>文字列化した値を整数化。Nullなら0</returns>
    ''' <remarks></remarks>
    Public Function ParseInteger(s As Object) As Integer
        Dim st As String = ""
        Try
            ' The comparison with Nothing is late-bound. Any exception from it, from ToString or
            ' from the conversion is caught and gives 0. A String argument binds to the String
            ' overload above instead.
            If s = Nothing Then
                Return 0
            End If
            st = s.ToString
            st = ExtractNumericPrefix(st)
            Return CType(st, Integer)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' 文字列の先頭から数値として使える部分を取り出す。
    ''' </summary>
    ''' <param name="s">文字列</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Public Function ExtractNumericPrefix(s As String) As String
        Dim i As Integer
        Dim st As String = ""
        Dim no As String = ""
        Dim notAllowedMinusAlreadyinto As Boolean = False '2回めのマイナスは意味なし
        Dim notAllowedDotAlreadyinto As Boolean = False '2回めのピリオドは意味なし

        ' Scans left to right, keeping digits, dropping commas, and accepting the first minus sign
        ' and the first period wherever they occur. A second minus or period, or any other
        ' character including a leading space, ends the scan and returns what has been kept.
        ' Examples: "1,234.5yen" gives "1234.5", and "1.2.3" gives "1.2".
        For i = 0 To s.Length - 1
            no = s.Substring(i, 1)
            Select Case no
                Case "0"
                    GoTo in1
                Case "1"
                    GoTo in1
                Case "2"
                    GoTo in1
                Case "3"
                    GoTo in1
                Case "4"
                    GoTo in1
                Case "5"
                    GoTo in1
                Case "6"
                    GoTo in1
                Case "7"
                    GoTo in1
                Case "8"
                    GoTo in1
                Case "9"
                    GoTo in1
                Case "-"
                    If Not notAllowedMinusAlreadyinto Then
                        st = st + no : notAllowedMinusAlreadyinto = True
                    Else
                        Return st
                    End If
                Case ","
                    GoTo continue1
                Case "."
                    If Not notAllowedDotAlreadyinto Then
                        st = st + no : notAllowedDotAlreadyinto = True
                    Else
                        Return st
                    End If
                Case Else
                    Return st
            End Select
            ' Cases that already appended or skipped their character jump past in1, so the
            ' character is not appended twice.
            GoTo continue1
in1:
            st = st + no
continue1:
        Next
        Return st

    End Function

    ''' <summary>
    ''' csv文字列を分解した結果を配列にして返す。
    ''' </summary>
    ''' <param name="s">分解対象文字列</param>
    ''' <param name="result">分解結果文字列配列</param>
    ''' <param name="csvNum">分解方法（0なら単純分割）</param>
    ''' <param name="reserved">未使用</param>
    ''' <param name="sDivider">区切り文字</param>
    ''' <returns>分割数</returns>
    ''' <remarks></remarks>
    Public Function SplitCsvInto(s As String, _
                ByRef result() As String, _
                ByVal csvNum As Integer, _
                ByVal reserved As Integer, _
                Optional ByVal sDivider As String = ",") As Integer
        Dim cnt As Integer = 0
        ' A csvNum of 0 splits at every divider with no quote handling; an empty string then
        ' yields one empty element and a count of 1. Any other value goes to SplitCsvLine, which
        ' returns 0 for an empty string and -1 on failure.
        If csvNum = 0 Then
            result = Split(s, sDivider)
            cnt = result.Length
        Else
            cnt = SplitCsvLine(s, result, csvNum, sDivider)
        End If
        Return cnt
    End Function

    '''<summary>
    ''' csv分解 '最後のcommaは、最後の要素の区切りを意味する。
    ''' ダブルクウォーテーションはエスケープする
    ''' csvNumが2ならシングルクォーテーションを引用符とする
    '''</summary>
    '''<param name="csv">分解対象</param>
    '''<param name="itemAry">結果を返す参照</param>
    '''<param name="csvNum">引用符の種類（2ならシングルクォーテーション）</param>
    '''<param name="sDivider">区切り文字</param>
    '''<returns>要素数</returns>
    Public Function SplitCsvLine(ByVal csv As String, _
                                   ByRef itemAry() As String, _
                                   Optional ByVal csvNum As Integer = 1, _
                                   Optional sDivider As String = ",") As Integer
        'CSV分解
        Dim i As Integer
        Dim csv1 As String
        Dim idx As Integer  '要素数 = 区切りの数+1
        Dim postQ As String
        Dim dv As String = sDivider
        Dim Q As String
        Dim leftQ As Boolean
        Dim tempStr As String
        '---< 初期設定 >-----------------------------------------------------
        Q = """"  'CSV用、ダブルクォーテーション
        leftQ = False 'ダブルクォーテーションが出てきた為に文字列を取得中
        i = 0 ' 文字列中のポインタ
        tempStr = ""  '仕掛り中の文字列
        csv1 = ""
        postQ = ""
        idx = 0  '要素数
        tempStr = ""
        '------------------------------------------------------------------
        'csvが空ならば終了

        If csv = "" Then Return 0

        ' Only 2 selects the single quote. Every other csvNum, including 0 when this is called
        ' directly, uses the double quote.
        If csvNum = 2 Then
            Q = "'"
        Else
            Q = """"
        End If

        '------------------------------------------------------------------

        idx = 0

        ' The ByRef array is replaced by a single empty element, so earlier contents are discarded
        ' and the count is at least 1 for non-empty input.
        ReDim itemAry(0)
        itemAry(0) = "" '第一要素を空白にしておく
        leftQ = False
        For i = 0 To csv.Length - 1

            Try
                '1文字取り出す　カレントポインタの文字を取得(citation句''内に','があって場合でもカレントポインタを移動している)
                csv1 = csv.Substring(i, 1) ' SplitCsvLine
                ' postQ is the character after the current one, or empty at the end, and is used
                ' to recognise a doubled quote.
                If i + 1 <= csv.Length - 1 Then
                    postQ = csv.Substring(i + 1, 1)
                Else
                    postQ = ""
                End If
                Select Case csv1
                    ' csv1 is a single character, so a divider longer than one character never
                    ' matches and the line is not split.
                    Case dv
                        ' Inside quotes a divider is kept as data; outside quotes it starts a new
                        ' element. A trailing divider therefore adds an empty element, so "a,b,"
                        ' gives three elements.
                        If leftQ Then
                            itemAry(idx) += csv1
                        Else
                            '引用符の中でない場合、個数区切り
                            idx += 1
                            ReDim Preserve itemAry(idx)
                            itemAry(idx) = ""
                        End If
                    ' A quote opens a quoted run even in the middle of an element, and text after
                    ' the closing quote joins the same element. Opening and closing quotes are not
                    ' stored.
                    Case Q
                        '引用符が見つかった時
                        If leftQ Then
                            If postQ = Q Then
                                '後ろも引用符なら引用符として取り込む
                                itemAry(idx) += csv1
                                ' Changing the For variable skips the second quote of the pair.
                                ' Example: x,"a""b",z gives x, a"b and z, and the function returns
                                ' 3.
                                i = i + 1  '同じ文字を取り込んで、後ろの引用符は読み飛ばす
                            Else
                                '終わり引用符だった時
                                leftQ = False
                            End If
                        Else '初登場の時
                            leftQ = True
                        End If
                    Case Else
                        itemAry(idx) += csv1
                End Select

            Catch ex As Exception
                MsgBox("csv分解失敗 on atCSV分解_DC" & vbCrLf & csv & vbCrLf & ex.Message)
                Return -1
            End Try
        Next
        ' The element count is the number of dividers outside quotes plus one.
        Return idx + 1

    End Function

    Public Function ReadRegistryValue(ByVal sDir1 As String, ByVal sDir2 As String,
                                ByVal sDir3 As String, ByVal sKey As String,
                                ByVal vDefault As Object) As Object
        ' Joins the three trimmed parts with backslashes and passes them on; for example, "A", "B"
        ' and "C" read from Software\TablePrint\A\B\C under HKEY_CURRENT_USER.
        Dim sRecord As String = sDir1.Trim & "\" & sDir2.Trim & "\" & sDir3.Trim
        Return ReadRegistryValue(sRecord, sKey, vDefault)
    End Function
    Public Function ReadRegistryValue(sDir1 As String, sDir2 As String,
                                sKey As String, vDefault As Object) As Object
        ' Two-part form of the same path joining.
        Return ReadRegistryValue(sDir1.Trim & "\" & sDir2.Trim, sKey, vDefault)

    End Function
    Public Function ReadRegistryValue(sDir1 As String, sKey As String, vDefault As Object) As Object
        ' Every read overload ends here, so all paths sit below RegistryDir.
        Dim sSubKey As String = RegistryDir & sDir1.Trim
        Return ReadRegistryRaw(sSubKey, sKey, vDefault)

    End Function

    Public Function ReadRegistryRaw(ByVal sSubKey As String,
                                ByVal sKey As String,
                                ByVal vDefault As Object) As Object

        Try
            Dim retVal As Object
            ' OpenSubKey returns Nothing when the key does not exist. The GetValue call on it then
            ' throws the NullReferenceException that is turned into vDefault below. Only that
            ' exception is caught, and others reach the caller.
            Dim cuKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sSubKey)

            retVal = cuKey.GetValue(sKey)
            cuKey.Close()
            ' String values are trimmed. A missing value name gives Nothing and therefore the
            ' default.
            If TypeOf retVal Is String Then retVal = CType(retVal, String).Trim '1回も登録されていない場合はキーがない
            If retVal Is Nothing Then
                Return vDefault
            Else
                Return retVal
            End If
        Catch ex As NullReferenceException
            Return vDefault
        End Try

    End Function

    Public Function WriteRegistryValue(sDir1 As String, sDir2 As String, sDir3 As String,
                                sKey As String, vData As Object) As Integer
        ' Uses the same path joining as the read overloads, so a value written with given parts is
        ' read back with the same parts.
        Dim sRecord As String = sDir1.Trim & "\" & sDir2.Trim & "\" & sDir3.Trim
        Return WriteRegistryValue(sRecord, sKey, vData)
    End Function
    Public Function WriteRegistryValue(sDir1 As String, sDir2 As String,
                                sKey As String, vData As Object) As Integer
        Return WriteRegistryValue(sDir1.Trim & "\" & sDir2.Trim, sKey, vData)
    End Function
    Public Function WriteRegistryValue(sDir1 As String, sKey As String,
                                vData As Object) As Integer
        Dim sSubKey As String = RegistryDir & sDir1.Trim
        Return WriteRegistryRaw(sSubKey, sKey, vData)
    End Function

    '------------------------------------------------------------------------------ 
    '   WriteRegistryRaw 
    ' 
    '  概要：レジストリの値を設定する。 
    '------------------------------------------------------------------------------ 
    Public Function WriteRegistryRaw(ByVal sSubKey As String, ByVal sKey As String,
                                ByVal vData As Object) As Integer

        Try
            ' CreateSubKey opens the key or creates the whole missing path, so a first write needs
            ' no setup. The Using block closes the key even when SetValue throws.
            Using cuKey As Microsoft.Win32.RegistryKey =
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sSubKey,
                                  Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                cuKey.SetValue(sKey, vData)
            End Using
            ' Returns 1 on success, or -1 after showing the error, so callers check the sign.
            Return 1

        Catch ex As Exception
            MsgBox("RegistrySet Error " & ex.Message)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' グリッドの列の値から項目タイプを推定する
    ''' </summary>
    ''' <param name="grid">対象グリッド</param>
    ''' <param name="column">列番号</param>
    ''' <param name="maxRows">調べる最大行</param>
    ''' <returns>タイプ文字</returns>
    ''' <remarks></remarks>
    Public Function ScanGridColumnType(ByRef grid As DataGridView, ByVal column As Integer,
                                       Optional ByVal maxRows As Integer = 100) As String
        Dim allZero, allEmpty As Boolean
        Dim length, prevLength, kind, lastRow As Integer
        Dim text As String = ""
        prevLength = -1
        length = -1
        Dim looksLikeDate As Boolean
        Dim zeroCount, blankCount As Integer
        Dim sameLength As Boolean = True
        allZero = True
        allEmpty = True
        zeroCount = 0
        blankCount = 0
        Dim isFirst As Boolean = True
        kind = 0
        looksLikeDate = True
        ' lastRow is the smaller of maxRows and the last row index, so up to maxRows + 1 rows are
        ' read. An empty grid leaves lastRow at -1, reads nothing and returns TypeString.
        If maxRows > grid.RowCount - 1 Then
            lastRow = grid.RowCount - 1
        Else
            lastRow = maxRows
        End If
        For row As Integer = 0 To lastRow
            ' Cells that are Nothing or DBNull become empty strings before trimming.
            text = Trim(CStr(NullToEmptyDefault(grid(column, row).Value)))
            If text = "0" Or text = "" Then
                If text = "0" Then
                    zeroCount = zeroCount + 1
                End If
                If text = "" Then
                    blankCount = blankCount + 1
                End If
            Else
                allZero = False
                allEmpty = False
                Select Case ClassifyValue(text)
                    Case ClassInteger
                        If Not (kind = ClassOther) And Not (kind = ClassDecimal) And Not (kind = ClassAlphaNumeric) Then
                            kind = ClassInteger
                        End If
                    Case ClassDecimal
                        If kind <> ClassOther Then
                            kind = ClassDecimal
                        End If
                    Case ClassAlphaNumeric
                        If kind <> ClassOther Then
                            kind = ClassAlphaNumeric
                        End If
                    Case ClassOther
                        kind = ClassOther
                End Select
            End If
            ' Val of a blank or zero cell is 0, which is below 19800101, so any blank or zero in
            ' the scanned rows rules out TypeDate.
            If Val(text) > 20500101 Or Val(text) < 19800101 Then
                looksLikeDate = False
            End If
            ' Lengths are compared only among non-blank, non-zero cells, and length ends as the
            ' length of the last such cell.
            If isFirst Then
                If text = "0" Or text = "" Then
                    Continue For
                End If
                length = text.Length
                prevLength = length
                isFirst = False
            Else
                If text = "0" Or text = "" Or prevLength < 0 Then
                    Continue For
                End If
                length = text.Length
                If length <> prevLength Then
                    sameLength = False
                End If
                prevLength = length
            End If
        Next
        ' allZero and allEmpty are always cleared together. This first test therefore means every
        ' cell was blank, and the next means every cell was blank or zero with at least one zero.
        If allEmpty And zeroCount = 0 Then
            Return TypeString
        End If
        If allZero Then
            Return TypeCurrency
        End If
        ' With equal lengths, digit-only or letter-and-digit values become TypeCode, except
        ' eight-digit integers that all fall in the range, which become TypeDate. Signed or
        ' separated numbers become TypeCurrency. With unequal lengths, only numeric kinds give
        ' TypeCurrency.
        If sameLength Then
            If length = 8 Then
                If kind = ClassInteger Then
                    If looksLikeDate Then
                        Return TypeDate
                    End If
                    Return TypeCode
                End If
                If kind = ClassAlphaNumeric Then
                    Return TypeCode
                End If
                If kind = ClassDecimal Then
                    Return TypeCurrency
                End If
                Return TypeString
            End If
            If kind = ClassInteger Or kind = ClassAlphaNumeric Then
                Return TypeCode
            End If
            If kind = ClassDecimal Then
                Return TypeCurrency
            End If
            Return TypeString
        End If
        If kind = ClassInteger Then
            Return TypeCurrency
        End If
        If kind = ClassDecimal Then
            Return TypeCurrency
        End If
        Return TypeString
    End Function

    ''' <summary>
    ''' 値の文字構成を分類する
    ''' </summary>
    ''' <param name="value">対象文字列</param>
    ''' <returns>1:整数 2:符号・区切りつき数値 3:英数字 9:その他</returns>
    ''' <remarks></remarks>
    Private Function ClassifyValue(ByVal value As String) As Integer
        Dim c As String
        Dim hasOther, hasLetter, hasSeparator, hasMinus As Boolean
        Dim hasDigit As Boolean = False
        hasMinus = False
        hasSeparator = False
        hasLetter = False
        hasOther = False
        value = value.Trim
        Dim i As Integer
        For i = 0 To value.Length - 1
            c = value.Substring(i, 1)
            Select Case c
                ' Tracks digits, a minus sign only in the first position, the separators comma,
                ' period and backslash, and ASCII letters. A minus elsewhere, or any other
                ' character, marks the value as other.
                Case "0" To "9"
                    hasDigit = True
                Case "-"
                    If i = 0 Then
                        hasMinus = True
                    Else
                        hasOther = True
                    End If
                Case ",", ".", "\"
                    hasSeparator = True
                Case "A" To "Z"
                    hasLetter = True
                Case "a" To "z"
                    hasLetter = True
                Case Else
                    hasOther = True
            End Select
        Next
        ' Examples: "123" is an integer; "-12" and "1.5" are decimal; "AB12" is alphanumeric;
        ' "A-1" and "A.1" are other. Digit-only values are caught by this first test, so an
        ' alphanumeric result always involves at least one letter.
        If hasDigit And Not hasMinus And Not hasSeparator And Not hasLetter And Not hasOther Then
            Return ClassInteger
        End If
        If hasDigit And (hasMinus Or hasSeparator) And Not hasLetter And Not hasOther Then
            Return ClassDecimal
        End If
        If (hasDigit Or hasLetter) And Not hasMinus And Not hasSeparator And Not hasOther Then
            Return ClassAlphaNumeric
        End If
        Return ClassOther
    End Function

    ''' <summary>
    ''' ログファイルへ書き込む。失敗したら待って再試行する
    ''' </summary>
    ''' <param name="fileName">出力ファイル名</param>
    ''' <param name="text">書き込む文字列</param>
    ''' <param name="append">追記するかどうか</param>
    ''' <remarks></remarks>
    Public Sub WriteLogWithRetry(ByVal fileName As String, ByVal text As String,
                                 Optional ByVal append As Boolean = True)
        Dim result As Integer
        Dim message As String = ""
        result = 0
        Dim retry As Integer = 0
        ' Tries up to 101 times, waiting about 100 ms with events processed after each failure, so
        ' a file held elsewhere is retried for roughly ten seconds before the last error message
        ' is shown.
        Do
            result = WriteLog(fileName, text, append, message)
            If result > 0 Then
                Return
            End If
            WaitWithEvents(100)
            retry = retry + 1
        Loop While retry <= 100
        MsgBox(message)
    End Sub

    Private Function WriteLog(ByVal fileName As String, ByVal text As String,
                              ByVal append As Boolean, ByRef message As String) As Integer
        Dim result As Integer
        message = ""
        ' A CRLF is added when missing, so each call writes whole lines.
        If Not text.EndsWith(vbCrLf) Then
            text &= vbCrLf
        End If
        Try
            ' The file is opened on each call in Shift_JIS, appended to or overwritten according
            ' to append, and closed before returning, so no handle stays open between log writes.
            Using writer As New System.IO.StreamWriter(fileName, append, System.Text.Encoding.GetEncoding("shift_jis"))
                writer.Write(text)
                writer.Close()
            End Using
            result = 1
        Catch ex As Exception
            message = "出力ファイルのオープンに失敗しました。 on patLogOut" & vbCrLf & fileName & vbCrLf & ex.Message
            result = -1
        End Try
        Return result
    End Function

    ''' <summary>
    ''' ログファイルを世代管理する（使用中チェックなし）
    ''' </summary>
    ''' <param name="fileName">対象ファイル名</param>
    ''' <param name="keepCount">残す世代数</param>
    ''' <remarks></remarks>
    Public Sub RotateLogFiles(ByVal fileName As String, ByVal keepCount As Integer)
        ' Rotates without the lock check, so no message box appears for an open file; the result
        ' is not passed back.
        RotateFiles(fileName, keepCount, False)
    End Sub

    ''' <summary>
    ''' ファイルを _001, _002 ... の名前で世代管理する
    ''' </summary>
    ''' <param name="fileName">対象ファイル名</param>
    ''' <param name="keepCount">残す世代数(1～999)</param>
    ''' <param name="checkLocked">使用中かどうか調べるか</param>
    ''' <returns>成功ならTrue</returns>
    ''' <remarks></remarks>
    Public Function RotateFiles(ByVal fileName As String, ByVal keepCount As Integer,
                                Optional ByVal checkLocked As Boolean = True) As Boolean
        Dim result As Boolean
        Dim i As Integer
        Dim newName As String
        Dim oldName As String = ""
        newName = ""
        i = 0
        ' keepCount outside 1–999 is refused before any file is touched.
        If keepCount > 999 Or keepCount < 1 Then
            Return False
        End If
        Dim ext, baseName As String
        Dim dirName As String = System.IO.Path.GetDirectoryName(fileName)
        baseName = System.IO.Path.GetFileNameWithoutExtension(fileName)
        ext = System.IO.Path.GetExtension(fileName)
        ' The directory is created first, even when there is nothing to rotate.
        System.IO.Directory.CreateDirectory(dirName)
        ' A missing file counts as success, with nothing to do.
        If Not System.IO.File.Exists(fileName) Then
            Return True
        End If
        If checkLocked AndAlso IsFileLocked(fileName) Then
            MsgBox("出力先ファイル名と同じファイルが" & vbCrLf &
                   "開かれているままに、なっている可能性があります。" & vbCrLf & vbCrLf &
                   "エクセルファイルを閉じて下さい。" & vbCrLf & vbCrLf &
                   "ファイル名=" & fileName, MsgBoxStyle.Critical)
            Return False
        End If
        Try
            ' Example for log.txt with keepCount 3: log_003 through log_023 are deleted, log_002
            ' becomes log_003, log_001 becomes log_002, and finally log.txt becomes log_001.
            ' Deleting down to keepCount frees the top slot, and shifting from the top down keeps
            ' each rename from landing on an existing name.
            For i = keepCount + 20 To keepCount Step -1
                newName = dirName & "\" & baseName & "_" & NumberSuffix(i) & ext
                If System.IO.File.Exists(newName) Then
                    System.IO.File.Delete(newName)
                End If
            Next
            For i = keepCount - 1 To 1 Step -1
                oldName = dirName & "\" & baseName & "_" & NumberSuffix(i) & ext
                newName = dirName & "\" & baseName & "_" & NumberSuffix(i + 1) & ext
                If System.IO.File.Exists(oldName) Then
                    Rename(oldName, newName)
                End If
            Next
            oldName = fileName
            newName = dirName & "\" & baseName & "_" & NumberSuffix(1) & ext
            If System.IO.File.Exists(oldName) Then
                System.IO.File.Move(oldName, newName)
            End If
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function NumberSuffix(ByVal number As Integer) As String
        ' Str puts a leading space before positive numbers, which Trim removes. The zero-padded
        ' right three characters turn 7 into 007.
        Return Right("000" & Trim(Str(number)), 3)
    End Function

    ''' <summary>
    ''' ファイルが他で開かれているかどうか
    ''' </summary>
    ''' <param name="fileName">対象ファイル名</param>
    ''' <returns>開かれていればTrue</returns>
    ''' <remarks></remarks>
    Public Function IsFileLocked(ByVal fileName As String) As Boolean
        If Not System.IO.File.Exists(fileName) Then
            Return False
        End If
        Dim result As Boolean
        Dim fileNo As Integer
        Try
            fileNo = FreeFile()
            ' Opening with LockReadWrite fails when another process holds the file open. Any other
            ' open failure, such as denied access, is also reported as locked.
            FileOpen(fileNo, fileName, OpenMode.Input, OpenAccess.Default, OpenShare.LockReadWrite)
            FileClose(fileNo)
            result = False
        Catch ex As Exception
            result = True
        End Try
        Return result
    End Function

    ''' <summary>
    ''' グリッドの列の値を取り出して項目タイプを推定する
    ''' </summary>
    ''' <param name="grid">対象グリッド</param>
    ''' <param name="column">列番号</param>
    ''' <param name="maxRows">調べる最大行</param>
    ''' <returns>タイプ文字</returns>
    ''' <remarks></remarks>
    Public Function GetGridColumnType(ByRef grid As DataGridView, ByVal column As Integer,
                                      Optional ByVal maxRows As Integer = 100) As String
        Dim values() As String
        Dim lastRow As Integer
        ' Uses the same row bound as ScanGridColumnType. Cells are turned into trimmed strings and
        ' classified by InferColumnType under the same rules.
        If maxRows > grid.RowCount - 1 Then
            lastRow = grid.RowCount - 1
        Else
            lastRow = maxRows
        End If
        ReDim values(lastRow)
        Dim row As Integer
        For row = 0 To lastRow
            values(row) = Trim(CStr(NullToEmptyDefault(grid(column, row).Value)))
        Next
        Return InferColumnType(values)
    End Function

    ''' <summary>
    ''' 値の配列から項目タイプを推定する
    ''' </summary>
    ''' <param name="values">値の配列</param>
    ''' <returns>タイプ文字</returns>
    ''' <remarks></remarks>
    Public Function InferColumnType(ByRef values() As String) As String
        Dim allZero, allEmpty As Boolean
        Dim length, prevLength, kind As Integer
        Dim text As String = ""
        prevLength = -1
        length = -1
        Dim looksLikeDate As Boolean
        Dim zeroCount, blankCount As Integer
        Dim sameLength As Boolean = True
        allZero = True
        allEmpty = True
        zeroCount = 0
        blankCount = 0
        Dim isFirst As Boolean = True
        kind = 0
        looksLikeDate = True
        Dim i As Integer
        ' values must not contain Nothing, because each element is trimmed with String.Trim.
        For i = 0 To values.Length - 1
            text = values(i).Trim
            If text = "0" Or text = "" Then
                If text = "0" Then
                    zeroCount = zeroCount + 1
                End If
                If text = "" Then
                    blankCount = blankCount + 1
                End If
            Else
                allZero = False
                allEmpty = False
                ' Examples: "A001" and "B002" are letter-and-digit values of equal length and give
                ' TypeCode. "100" and "25" are integers of different lengths and give
                ' TypeCurrency, and "1,000" counts as a separated number and also leads to
                ' TypeCurrency.
                Select Case ClassifyValue(text)
                    Case ClassInteger
                        If Not (kind = ClassOther) And Not (kind = ClassDecimal) And Not (kind = ClassAlphaNumeric) Then
                            kind = ClassInteger
                        End If
                    Case ClassDecimal
                        If kind <> ClassOther Then
                            kind = ClassDecimal
                        End If
                    Case ClassAlphaNumeric
                        If kind <> ClassOther Then
                            kind = ClassAlphaNumeric
                        End If
                    Case ClassOther
                        kind = ClassOther
                End Select
            End If
            ' The 19800101–20500101 window is the only date test; it is applied to every scanned
            ' value, blanks included.
            If Val(text) > 20500101 Or Val(text) < 19800101 Then
                looksLikeDate = False
            End If
            If isFirst Then
                If text = "0" Or text = "" Then
                    Continue For
                End If
                length = text.Length
                prevLength = length
                isFirst = False
            Else
                If text = "0" Or text = "" Or prevLength < 0 Then
                    Continue For
                End If
                length = text.Length
                If length <> prevLength Then
                    sameLength = False
                End If
                prevLength = length
            End If
        Next
        ' No values at all, or only blanks, give TypeString; only zeros and blanks give
        ' TypeCurrency.
        If allEmpty And zeroCount = 0 Then
            Return TypeString
        End If
        If allZero Then
            Return TypeCurrency
        End If
        If sameLength Then
            If length = 8 Then
                If kind = ClassInteger Then
                    If looksLikeDate Then
                        Return TypeDate
                    End If
                    Return TypeCode
                End If
                If kind = ClassAlphaNumeric Then
                    Return TypeCode
                End If
                If kind = ClassDecimal Then
                    Return TypeCurrency
                End If
                Return TypeString
            End If
            If kind = ClassInteger Or kind = ClassAlphaNumeric Then
                Return TypeCode
            End If
            If kind = ClassDecimal Then
                Return TypeCurrency
            End If
            Return TypeString
        End If
        If kind = ClassInteger Then
            Return TypeCurrency
        End If
        If kind = ClassDecimal Then
            Return TypeCurrency
        End If
        Return TypeString
    End Function

    ''' <summary>
    ''' タイプ文字を表示名に変換する
    ''' </summary>
    ''' <param name="code">タイプ文字</param>
    ''' <returns>表示名</returns>
    ''' <remarks></remarks>
    Public Function TypeCodeToLabel(ByVal code As String) As String
        ' Codes with no case here, including TypeZipCode, TypeLabel, TypeRate, TypeBoolean and
        ' TypeEnumeration, get the fallback label.
        Select Case code
            Case TypeCode
                Return "コード"
            Case TypeDate
                Return "日付"
            Case TypeTime
                Return "時刻"
            Case TypeCurrency
                Return "金額"
            Case TypeString
                Return "文字列"
            Case Else
                Return "未定"
        End Select
    End Function
End Module
