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

End Class
