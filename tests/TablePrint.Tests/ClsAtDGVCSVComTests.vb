Imports TablePrint

Public Class ClsAtDGVCSVComTests

    Private ReadOnly _csv As New ClsAtDGVCSVCom
    ''' <summary>
    ''' The title suffixes __C_12 and __D are stripped from the headers, while amounts gain
    ''' thousands separators and dates are shown as yyyy/MM/dd.
    ''' </summary>
    Private Const FruitCsv As String = "コード,品名,金額__C_12,日付__D" & vbCrLf & "0001,りんご,1200,20261201" & vbCrLf & "0002,みかん,35000,20261215" & vbCrLf & "0010,ぶどう,800,20270101"

    Private Shared Function NewGrid() As DataGridView
        Return New DataGridView With {.AllowUserToAddRows = False}
    End Function

    Private Shared Function Cells(grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    <Fact>
    Public Sub CsvTextAndFileFillTheGridWithTitleFormatsAndInferredAlignment()
        Dim grid = NewGrid()
        ' The result is the field count, 4, not the 3 data rows.
        Assert.Equal(4, _csv.ToDGV_FmCSVString(grid, FruitCsv))

        Assert.Equal({"コード", "品名", "金額", "日付"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal({"0001,りんご,1,200,2026/12/01", "0002,みかん,35,000,2026/12/15", "0010,ぶどう,800,2027/01/01"}, Cells(grid))
        Assert.Equal(96, grid.Columns(2).Width)
        ' Inference reads the grid's shown text: 0001 with its leading zeros is H, and the date
        ' column, already shown as 2026/12/01, is S rather than the D its raw 8-digit values would
        ' give.
        Assert.Equal({"H", "S", "C", "S"}, _csv.列データ型推定取得(grid))
        ' The H column is left-aligned and the C column right-aligned.
        Assert.Equal(DataGridViewContentAlignment.MiddleLeft, grid.Columns(0).DefaultCellStyle.Alignment)
        Assert.Equal(DataGridViewContentAlignment.MiddleRight, grid.Columns(2).DefaultCellStyle.Alignment)

        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "fruit.csv")
        ' The file uses bare LF line ends and the system default encoding, yet must fill the grid
        ' cell for cell like the CRLF string.
        IO.File.WriteAllText(file, FruitCsv.Replace(vbCrLf, vbLf), Text.Encoding.Default)
        Dim fromFile = NewGrid()
        Assert.True(_csv.ToDGV_FmCSVFile(fromFile, file, 1, New Label) > 0)
        Assert.Equal(Cells(grid), Cells(fromFile))
    End Sub

    <Fact>
    Public Sub QuotedTitlesKeepTheirCommasAndTheCallersFontSizeIsUsed()
        Dim grid = NewGrid()
        Assert.Equal(2, _csv.CSV_ToDGV_FmCSVString(grid, """品名"",""金額, 円""" & vbCrLf & """りんご"",""1200"""))
        Assert.Equal({"品名", "金額, 円"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal({"りんご,1200"}, Cells(grid))

        Dim sized = NewGrid()
        ' The final argument, 12, sets the grid's font size.
        Assert.Equal(4, _csv.DGCSV_ToDGV_FmCSVString(sized, {}, {}, {}, FruitCsv, 1, 1, 1, Nothing, 12))
        Assert.Equal(12, sized.Font.Size)
    End Sub

    <Fact>
    Public Sub ColumnTypesAreInferredFromTheValues()
        Assert.Equal("D", _csv.文字配列データ型推定({"20261201", "20270115"}))
        ' 12345678 is not a valid date, so one bad value makes the column H even though 19700101
        ' is a date.
        Assert.Equal("H", _csv.文字配列データ型推定({"12345678", "19700101"}))
        Assert.Equal("H", _csv.文字配列データ型推定({"A1", "B2", "C3"}))
        ' Plain integers without separators are L, while a comma or minus sign makes C; all zeros
        ' also count as C.
        Assert.Equal("L", _csv.文字配列データ型推定({"12", "7", "123"}))
        Assert.Equal("C", _csv.文字配列データ型推定({"-1,200", "35"}))
        Assert.Equal("C", _csv.文字配列データ型推定({"0", "0"}))
        ' Any non-numeric value makes S, as do blank-only values.
        Assert.Equal("S", _csv.文字配列データ型推定({"りんご", "12"}))
        Assert.Equal("S", _csv.文字配列データ型推定({"", " "}))
    End Sub

    <Fact>
    Public Sub LinesOfAnotherFieldCountStopTheLoadWithAMessage()
        Dim grid = NewGrid()
        Dim result As Integer
        ' The third line has 1 field against 2 titles: the load returns −1 and shows one message
        ' with the actual count. The row read before it stays in the grid.
        Dim messages = WithDialogs(Sub() result = _csv.ToDGV_FmCSVString(grid, "a,b" & vbCrLf & "1,2" & vbCrLf & "3"))
        Assert.Equal(-1, result)
        Assert.Contains("実際の項目数=1", TextOf(Assert.Single(messages)))
        Assert.Equal({"1,2"}, Cells(grid))
    End Sub

End Class
