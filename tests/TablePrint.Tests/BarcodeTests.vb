Imports TablePrint

Public Class BarcodeTests

    ''' <summary>
    ''' Decodes the symbol drawn in one cell of a page printed at the given scale.
    ''' </summary>
    Private Shared Function DecodeCell(page As Bitmap, scale As Single, tp As ClsTablePrint, col As Integer, row As Integer) As ZXing.Result
        ' DecodeCell rebuilds one cell's rectangle from private layout fields: the column's start
        ' and end print positions across, and the header bottom plus row height × row down, all
        ' multiplied by the scale the page bitmap was rendered at.
        Dim cols = GetField(Of ClsTablePrint.表列Type())(tp, "_cols")
        Dim top = GetField(Of Integer)(tp, "_headerBottom") + GetField(Of Integer)(tp, "_rowHeight") * row
        Dim cell As New Rectangle(CInt(cols(col).印刷開始位置 * scale), CInt(top * scale), CInt((cols(col).印刷終了位置 - cols(col).印刷開始位置) * scale), CInt(GetField(Of Integer)(tp, "_rowHeight") * scale))
        Dim reader As New ZXing.BarcodeReader
        reader.Options.TryHarder = True
        ' The lowercase letters in the expected Code 39 text come back only through full-ASCII
        ' (extended) reading.
        reader.Options.UseCode39ExtendedMode = True
        ' Cropping to the cell lets the reader see just the one symbol in that cell.
        Return reader.Decode(page.Clone(cell, page.PixelFormat))
    End Function

    <Fact>
    Public Sub SampleBarcodeColumnsPrintSymbolsThatDecodeToTheirData()
        Using form = OpenSample()
            Dim doc = ClickForPreview(form, "btnPreview01")
            Dim pages = RenderDocument(doc, 4)
            Dim tp = GetField(Of ClsTablePrint)(form, "_TablePrint")

            Dim jan8 = DecodeCell(pages(0), 4, tp, 0, 0)
            Assert.Equal(ZXing.BarcodeFormat.EAN_8, jan8.BarcodeFormat)
            ' The last digit 5 is the JAN check digit of 2345678: weights 3,1,3… from the right
            ' sum to 75, and (10 − 75 mod 10) mod 10 = 5.
            Assert.Equal("23456785", jan8.Text)
            Dim jan13 = DecodeCell(pages(0), 4, tp, 3, 1)
            Assert.Equal(ZXing.BarcodeFormat.EAN_13, jan13.BarcodeFormat)
            ' The same rule on 234567890124 sums to 109, giving check digit 1.
            Assert.Equal("2345678901241", jan13.Text)
            Dim code39 = DecodeCell(pages(0), 4, tp, 6, 2)
            Assert.Equal(ZXing.BarcodeFormat.CODE_39, code39.BarcodeFormat)
            Assert.Equal("3abcdefghijklmn", code39.Text)
        End Using
    End Sub

    <Fact>
    Public Sub QrColumnWithJapaneseTextDecodesToTheCellText()
        Dim tp As New ClsTablePrint("", "")
        ' "2/QR" counts columns from 1, so the QR cell is column index 1 in DecodeCell; WriteBar
        ' encodes with a UTF-8 character set hint, so the kanji and katakana decode unchanged.
        tp.印刷初期化("品名,QR", "2/QR")
        tp.用紙設定 = "行高=20"
        tp.SetDataFmCSV("ボルト,棚A-3 六角ボルト")
        Dim pages = PrintPages(tp, 4)
        Assert.Equal("棚A-3 六角ボルト", DecodeCell(pages(0), 4, tp, 1, 0).Text)
    End Sub

End Class
