''' <summary>
''' Tests that drive ClsTablePrint through its public setup: 印刷初期化 takes titles and a column format,
''' 用紙設定 takes paper settings, and SetData variants take rows. Each test then prints through the
''' shared PrintPages or RenderDocument helpers and reads private fields such as _rows, _cols and
''' _tableTitle back by reflection through GetField. Stored rows hold their fields joined by "~!",
''' formatted for print. A total row is appended when a column carries a sum flag.
''' </summary>
Public Class ClsTablePrintTests

    ''' <summary>
    ''' Starts a table of the sample's 14 titles with the column format, and gives it the sample's
    ''' 50 rows as FrmTest印刷 does.
    ''' </summary>
    Private Shared Function SampleRows(format As String) As TablePrint.ClsTablePrint
        ' The sample form supplies TestTitle, and its TestData00 to TestData49 fields are read by
        ' reflection.
        Dim sample As New TestTablePrint_Barcode.FrmTest印刷
        Dim tp As New TablePrint.ClsTablePrint("", "")
        tp.印刷初期化(sample.TestTitle, format)
        tp.用紙設定 = "行高=5"
        For i As Integer = 0 To 49
            tp.SetDataFmCSV(CType(GetField(Of Object)(sample, "TestData" & i.ToString("00")), String()))
        Next
        Return tp
    End Function

    <Fact>
    Public Sub CsvRowsPrintOverPagesDownAndAcross()
        Dim tp = SampleRows("")
        Dim pages = PrintPages(tp)

        ' 35 rows fit on a page, so 2 pages down; the 14 columns need 3 pages across.
        Assert.Equal(2, tp.縦頁数)
        Assert.Equal(3, tp.横頁数)
        Assert.Equal(6, pages.Count)
    End Sub

    <Fact>
    Public Sub SumColumnsPrintATotalRowAndDateColumnsPrintAsDates()
        ' Format entries read column/type/sum flag/decimals: "3/C/1/2" sums column 3 and shows 2
        ' decimals.
        Dim tp = SampleRows("2/I/1, 3/C/1/2")
        PrintPages(tp)
        Dim rows = GetField(Of String())(tp, "_rows")
        ' 50 rows and the total row: 1000 + 49 × 1, and 1234.46 + 49 × 12.34 with 2 decimals.
        Assert.Equal(51, rows.Length)
        Assert.Equal({"b", "1000", "1,234.46"}, Split(rows(0), "~!").Take(3))
        Assert.Equal({"", "1049", "1,839.12", ""}, Split(rows(50), "~!").Take(4))
        ' Printed again, the same rows with one total row last.
        PrintPages(tp)
        ' Printing again must replace the total row, not append a second one.
        Assert.Equal(rows, GetField(Of String())(tp, "_rows"))

        tp.印刷初期化("日付,数量,金額", "1/D, 2/I/0, 3/C/0/1")
        tp.SetDataFmCSV("20261201,3,1200.56")
        tp.SetDataFmCSV(",x,")
        PrintPages(tp)
        ' No sum flag, no total row; an empty date or amount stays empty, a word counts as 0.
        Assert.Equal({"2026/12/01~!3~!1,200.6", "~!0~!"}, GetField(Of String())(tp, "_rows"))
    End Sub

    <Fact>
    Public Sub PaperSettingsAndPropertiesReadBackAndApplyToThePage()
        Dim tp As New TablePrint.ClsTablePrint("", "")
        ' Entries with no "=" or with two are dropped, paper names are upper-cased, and spaces
        ' after commas are trimmed. PaperSettings is rebuilt with a trailing comma.
        tp.用紙設定 = "用紙=a3, 用紙方向=縦,FontSize=12,少数桁数=2,行高=6,列最大文字数=20,上=10,下=9,左=8,右=7,ignored,x=1=2"
        Assert.Equal("用紙=A3,用紙方向=縦,FontSize=12,少数桁数=2,行高=6,列最大文字数=20,上=10,下=9,左=8,右=7,", tp.PaperSettings)
        Assert.Equal("A3", tp.用紙)
        Assert.False(tp.用紙方向横)
        Assert.Equal(12, tp.FontSizeData)
        Assert.Equal(20, tp.最大列幅文字数)
        Assert.Equal({10, 9, 8, 7}, {tp.MarginTop, tp.MarginBottom, tp.MarginLeft, tp.MarginRight})
        Dim page = GetField(Of Printing.PrintDocument)(tp, "_printDocument").DefaultPageSettings
        Assert.Equal("A3", page.PaperSize.PaperName)
        Assert.False(page.Landscape)

        tp.用紙 = " a5 "
        tp.用紙方向横 = True
        tp.MarginLeft = 12
        Assert.Equal("A5", tp.用紙)
        Assert.Equal(12, tp.MarginLeft)
        ' Later property sets update the same DefaultPageSettings object taken above.
        Assert.Equal("A5", page.PaperSize.PaperName)
        Assert.True(page.Landscape)
        ' An unknown name, or one the printer does not list (it names its B5 "B5 (JIS)"), is A4.
        tp.用紙 = "Letter"
        Assert.Equal("A4", tp.用紙)
        tp.用紙 = "B5"
        Assert.Equal("A4", tp.用紙)
        Assert.Equal("A4", page.PaperSize.PaperName)

        ' The left margin (12 × 4, less 4) is where the table starts on the page.
        tp.印刷初期化("A,B", "")
        tp.SetDataFmCSV("1,2")
        PrintPages(tp)
        Assert.Equal(44, GetField(Of Integer)(tp, "_rowNoLeft"))
    End Sub

    <Fact>
    Public Sub CallersPrintDocumentAndPreviewPrintThroughItsOwnHandler()
        Dim doc As New Printing.PrintDocument
        Dim dialog As New PrintPreviewDialog
        Dim tp As New TablePrint.ClsTablePrint(doc, dialog)
        ' The caller's own document routes its PrintPage event into tp.PrintPage.
        AddHandler doc.PrintPage, Sub(sender, e) tp.PrintPage(e)
        tp.印刷初期化("", "")
        ' The first CSV line is titles, so 3 data rows are counted.
        Assert.Equal(3, tp.SetData(OrdersCsv))

        Dim shown = WithDialogs(Sub() tp.Preview("注文"))
        ' Preview shows the caller's dialog bound to the caller's document.
        Assert.Same(dialog, Assert.Single(shown))
        Assert.Same(doc, dialog.Document)
        Assert.Single(RenderDocument(doc))
        Assert.Equal(1, tp.縦頁数 * tp.横頁数)
    End Sub

    Private Const OrdersCsv As String = "Code,品名,数量" & vbCrLf & "A01,りんご,3" & vbCrLf & "A02,みかん,12" & vbCrLf & "B10,ぶどう,7"

    <Fact>
    Public Sub CsvFileAndCsvTextGiveTheSameTableTitledByTheFileName()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "果物の注文.csv")
        IO.File.WriteAllText(file, OrdersCsv & vbCrLf, Text.Encoding.Default)
        Dim fromFile As New TablePrint.ClsTablePrint("", "")
        Dim fromText As New TablePrint.ClsTablePrint("", "")

        ' The trailing CRLF in the file adds no empty row.
        Assert.Equal(3, fromFile.SetDataFmCSVFile(file))
        Assert.Equal(3, fromText.SetData(OrdersCsv & vbCrLf))

        Dim rows = GetField(Of String())(fromFile, "_rows")
        Assert.Equal({"A01~!りんご~!3", "A02~!みかん~!12", "B10~!ぶどう~!7"}, rows)
        Assert.Equal(rows, GetField(Of String())(fromText, "_rows"))
        Assert.Equal({"Code", "品名", "数量"}, GetField(Of TablePrint.ClsTablePrint.表列Type())(fromFile, "_cols").Select(Function(c) c.列タイトル))
        PrintPages(fromFile)
        ' The table title is the file name without its extension, checked once printing has run.
        Assert.Equal("果物の注文", GetField(Of String)(fromFile, "_tableTitle"))
    End Sub

    <Fact>
    Public Sub MissingCsvFileEndsInMinusOneAndAMessage()
        Dim tp As New TablePrint.ClsTablePrint("", "")
        Dim result As Integer
        ' A missing file gives −1 and one message naming the path.
        Dim messages = WithDialogs(Sub() result = tp.SetDataFmCSVFile("/no/such/file.csv"))
        Assert.Equal(-1, result)
        Assert.Contains("/no/such/file.csv", TextOf(Assert.Single(messages)))
    End Sub

End Class
