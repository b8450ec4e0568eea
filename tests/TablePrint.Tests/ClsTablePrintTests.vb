Public Class ClsTablePrintTests

    ''' <summary>
    ''' The sample's 50 rows of 14 columns, as FrmTest印刷 holds them.
    ''' </summary>
    Private Shared Function SampleForm() As TestTablePrint_Barcode.FrmTest印刷
        Return New TestTablePrint_Barcode.FrmTest印刷
    End Function

    <Fact>
    Public Sub CsvRowsPrintOverPagesDownAndAcross()
        Dim sample = SampleForm()
        Dim tp As New TablePrint.ClsTablePrint("", "")
        tp.印刷初期化(sample.TestTitle, "")
        tp.印刷列フォーマット("")
        tp.用紙設定 = "行高=5"
        For i As Integer = 0 To 49
            tp.SetDataFmCSV(CType(GetField(Of Object)(sample, "TestData" & i.ToString("00")), String()))
        Next

        Dim pages = PrintPages(tp)

        ' 35 rows fit on a page, so 2 pages down; the 14 columns need 3 pages across.
        Assert.Equal(2, tp.縦頁数)
        Assert.Equal(3, tp.横頁数)
        Assert.Equal(6, pages.Count)
    End Sub

    Private Const OrdersCsv As String = "Code,品名,数量" & vbCrLf & "A01,りんご,3" & vbCrLf & "A02,みかん,12" & vbCrLf & "B10,ぶどう,7"

    <Fact>
    Public Sub CsvFileAndCsvTextGiveTheSameTableTitledByTheFileName()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "果物の注文.csv")
        IO.File.WriteAllText(file, OrdersCsv & vbCrLf, Text.Encoding.Default)
        Dim fromFile As New TablePrint.ClsTablePrint("", "")
        Dim fromText As New TablePrint.ClsTablePrint("", "")

        Assert.Equal(3, fromFile.SetDataFmCSVFile(file))
        Assert.Equal(3, fromText.SetData(OrdersCsv))

        Dim rows = GetField(Of String())(fromFile, "_rows")
        Assert.Equal({"A01~!りんご~!3", "A02~!みかん~!12", "B10~!ぶどう~!7"}, rows)
        Assert.Equal(rows, GetField(Of String())(fromText, "_rows"))
        Assert.Equal({"Code", "品名", "数量"}, GetField(Of TablePrint.ClsTablePrint.表列Type())(fromFile, "_cols").Select(Function(c) c.列タイトル))
        PrintPages(fromFile)
        Assert.Equal("果物の注文", GetField(Of String)(fromFile, "_tableTitle"))
    End Sub

    <Fact>
    Public Sub MissingCsvFileEndsInMinusOneAndAMessage()
        Dim tp As New TablePrint.ClsTablePrint("", "")
        Dim result As Integer
        Dim messages = WithDialogs(Sub() result = tp.SetDataFmCSVFile("/no/such/file.csv"))
        Assert.Equal(-1, result)
        Assert.Contains("/no/such/file.csv", TextOf(Assert.Single(messages)))
    End Sub

End Class
