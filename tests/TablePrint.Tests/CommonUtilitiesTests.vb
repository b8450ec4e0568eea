Imports TablePrint

''' <summary>
''' Tests of the CommonUtilities helpers and the grid-selection parser in ClsAtDGVCSVCom, each
''' checking returned values against hand-worked expectations.
''' </summary>
Public Class CommonUtilitiesTests

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each Fact, so every test gets its own
    ''' CommonUtilities.
    ''' </summary>
    Private ReadOnly _com As New CommonUtilities

    <Fact>
    Public Sub IniValuesAreWrittenAndReadBackWithDefaultsAndCommentsCut()
        ' A fresh GUID-named file in the temp folder, so no earlier run's keys can answer a read.
        Dim ini = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        ' The test requires a nonzero return from each write; this value keeps text after a
        ' semicolon so the plain read and the Cut read can be told apart.
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Server", "smtp.example.jp ; 送信サーバー"))
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Port", "25"))
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Print", "Port", "9100"))
        ' A second write to Mail/Port must replace 25 with 587, while Print/Port, the same key in
        ' another section, stays 9100.
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Port", "587"))

        Assert.Equal("587", _com.VB6IniFileReadFullPath(ini, "Mail", "Port"))
        ' Section and key are expected to match regardless of case: "print"/"PORT" finds
        ' Print/Port.
        Assert.Equal("9100", _com.VB6IniFileReadFullPath(ini, "print", "PORT"))
        Assert.Equal("smtp.example.jp ; 送信サーバー", _com.VB6IniFileReadFullPath(ini, "Mail", "Server"))
        ' The Cut read drops everything from the semicolon and the space before it.
        Assert.Equal("smtp.example.jp", _com.VB6IniFileReadFullPathCut(ini, "Mail", "Server"))
        ' A missing key yields the given default; a missing section with no default yields an
        ' empty string.
        Assert.Equal("none", _com.VB6IniFileReadFullPath(ini, "Mail", "User", "none"))
        Assert.Equal("", _com.VB6IniFileReadFullPath(ini, "NoSection", "Port"))

        ' Non-ASCII section, key and value must come back unchanged.
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "帳票", "用紙", "B4横"))
        Assert.Equal("B4横", _com.VB6IniFileReadFullPath(ini, "帳票", "用紙"))
    End Sub

    <Fact>
    Public Sub NumbersNullsAndShiftJisWidthsAreReadPaddedAndCut()
        Assert.Equal(12, _com.atCInt(" 12 "))
        ' The leading number is read past the thousands separator and the trailing unit:
        ' "-1,234kg" gives -1234, while text with no leading number gives 0.
        Assert.Equal(-1234, _com.atCInt("-1,234kg"))
        Assert.Equal(0, _com.atCInt("abc"))
        Assert.Equal(0, _com.atCInt(CType(Nothing, String)))
        ' A Double is rounded, not truncated: 7.6 gives 8.
        Assert.Equal(8, _com.atCInt(7.6))
        ' DBNull becomes an empty string; any other value comes back as it was, so 5 stays the
        ' Integer 5.
        Assert.Equal("", _com.atNull補正(DBNull.Value))
        Assert.Equal(5, _com.atNull補正(5))

        ' Widths are Shift_JIS bytes: a is 1, あ is 2, half-width ｱ is 1, total 4.
        Assert.Equal(4, _com.atGetLengthSJis("aあｱ"))
        ' Cutting to 2 bytes keeps a (1 byte) but not あ, since a + あ is 3 bytes; a double-byte
        ' character is never split in half.
        Assert.Equal("a", _com.atCutString("aあb", 2, Nothing))
        ' 柿の木 is 6 bytes, so one space pads it to 7.
        Assert.Equal("柿の木 ", _com.atPadright("柿の木", 7))
        Assert.Equal("ab  ", _com.at後空白("ab", 4))
        ' Text already wider than the width (6 bytes against 4) comes back as it was, not cut.
        Assert.Equal("あいう", _com.at後空白("あいう", 4))
        ' With 株式会社 removed, ＡＢＣ商事 is 10 bytes; cutting to 9 drops the whole last character,
        ' leaving 8 bytes.
        Assert.Equal("ＡＢＣ商", _com.at会社敬称取除("株式会社ＡＢＣ商事", 9))
        ' Listed indices 0 and 4 become 1 in a 5-element array; 7 lies outside it and is ignored,
        ' and spaces after commas are tolerated.
        Assert.Equal({1, 0, 0, 0, 1}, _com.at項目フラグ配列作成("0, 4,7", 5))

        Dim table As New DataTable
        table.Columns.Add("品名")
        table.Columns.Add("数量", GetType(Integer))
        table.Rows.Add("りんごジュース", 12345)
        table.Rows.Add("茶", DBNull.Value)
        ' Widest value per column in bytes: the 7 full-width characters of りんごジュース make 14, and
        ' 12345 makes 5, with the DBNull cell not widening it.
        Assert.Equal({14, 5}, _com.atDtGetColMaxSize(table))
    End Sub

    <Fact>
    Public Sub SqlChecksKeepNoCommentMarkerAndFindEveryExecute()
        ' A double hyphen, the SQL comment marker, is collapsed to one.
        Assert.Equal("5-1", _com.WebNum("5--1"))
        Dim kind As Integer, isSelect, into, danger, several As Boolean, why As String = ""
        ' One SELECT, even with a trailing semicolon, scores 0; the other results come back
        ' through the ByRef arguments.
        Assert.Equal(0, _com.AtSQL_SQL文危険判定("SELECT * FROM T WHERE A = 1;", kind, isSelect, into, danger, several, why))
        ' EXEC or EXECUTE after a SELECT scores 1, including EXECUTE directly followed by a
        ' parenthesis.
        Assert.Equal(1, _com.AtSQL_SQL文危険判定("SELECT * FROM T EXEC sp_who", kind, isSelect, into, danger, several, why))
        Assert.Equal(1, _com.AtSQL_SQL文危険判定("SELECT * FROM T EXECUTE('sp_who')", kind, isSelect, into, danger, several, why))
        Assert.True(_com.AtSQL_入力項目危険チェック("1 exec sp_who", why))
        ' Both the leading label and the Provider part are dropped; when the Provider part is
        ' last, the semicolon before it stays.
        Assert.Equal("DSN=atsmp", _com.AtSQL_ProviderCut(" LBL::Provider=MSDASQL;DSN=atsmp"))
        Assert.Equal("DSN=atsmp;", _com.AtSQL_ProviderCut("DSN=atsmp;Provider=MSDASQL"))
    End Sub

    <Fact>
    Public Sub StringAndArrayHelpersTakeEdgeInputWithoutFailing()
        ' A lone double quote cannot be both opening and closing quote, so it comes back
        ' untouched.
        Assert.Equal("""", _com.atTrimDC(""""))
        Assert.Equal("", _com.at項目ソート(" "))
        ' Removing the only element leaves an empty array rather than failing.
        Assert.Empty(_com.atArrDel({"a"}, "a"))
        Dim os As String = ""
        ' The major version is returned and the OS text goes out through the ByRef argument.
        Assert.Equal(Environment.OSVersion.Version.Major, _com.atGetOSVersion(os))

        ' The helper type is looked up by name through reflection, and its Shared methods are
        ' invoked with Nothing as the target.
        Dim helpers = GetType(CommonUtilities).Assembly.GetType("TablePrint.TablePrintHelpers")
        Assert.Equal("""", helpers.GetMethod("UnquoteString").Invoke(Nothing, {""""}))
        ' The replacement "aa" contains the search text "a", so the call runs on a task with a
        ' ten-second wait; a replace that keeps rescanning its own output fails instead of hanging
        ' the run.
        Dim replace = Threading.Tasks.Task.Run(Function() helpers.GetMethod("ReplaceIgnoreCase").Invoke(Nothing, {"a-B-a", "a", "aa"}))
        Assert.True(replace.Wait(10000))
        ' Matching ignores case but B is not an a, so only the two a's are doubled.
        Assert.Equal("aa-B-aa", replace.Result)
    End Sub

    <Fact>
    Public Sub DatesGiveTheFirstAndLastDayOfTheMonth()
        ' 0 asks for the first day of the month, 1 for the last; February 2024 is a leap month, so
        ' 29.
        Assert.Equal(20240201, _com.at月初日月末日取得(20240215, 0))
        Assert.Equal(20240229, _com.at月初日月末日取得(20240215, 1))
        Assert.Equal(CInt(Date.Today.ToString("yyyyMMdd")), _com.GetNowDateInt())
        ' A month/day/year string becomes yyyyMMdd as an Integer.
        Assert.Equal(20060813, _com.atDateStrToInt("8/13/2006", 0))
    End Sub

    <Fact>
    Public Sub RandomStringsHaveLengthsFromMinToMaxInLowerCase()
        ' 300 draws make it practically certain that both lengths and every letter, z included,
        ' appear.
        Dim made = Enumerable.Range(0, 300).Select(Function(i) _com.atRandomString(1, 2)).ToList()
        Assert.Equal({1, 2}, made.Select(Function(s) s.Length).Distinct().OrderBy(Function(n) n))
        Dim letters = String.Concat(made)
        Assert.All(letters, Sub(c) Assert.InRange(c, "a"c, "z"c))
        ' z must be produced, so the upper letter bound is inclusive.
        Assert.Contains("z", letters)
    End Sub

    <Fact>
    Public Sub ComputerIdIsTheLargestMacAddressOrTheMachineName()
        Dim id = _com.GetComputerID()
        ' Two calls must agree, so the id is stable and not random.
        Assert.Equal(id, _com.GetComputerID())
        Assert.True(Text.RegularExpressions.Regex.IsMatch(id, "^[0-9A-F]{12}$") OrElse id = SystemInformation.ComputerName, id)
    End Sub

    <Fact>
    Public Sub SelectedColumnsOfTheGridAreLightYellowAndTheOthersWhite()
        Dim grid As New DataGridView
        grid.Columns.Add("a", "A") : grid.Columns.Add("b", "B") : grid.Columns.Add("c", "C")
        Dim dgv As New ClsAtDGVCSVCom
        Dim selected() As ClsAtDGVCSVCom.DGCSV_汎用一覧選択type = Nothing
        ' The tilde-separated text parses into one entry, the returned count.
        Assert.Equal(1, dgv.汎用一覧選択構文解析(selected, "1~0~select x~y"))
        dgv.汎用一覧選択列タイトル色設定(grid, selected)
        ' Only the second column, index 1, turns LightYellow; the others are set to White.
        Assert.Equal({Color.White, Color.LightYellow, Color.White}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.DefaultCellStyle.BackColor))
    End Sub

End Class
