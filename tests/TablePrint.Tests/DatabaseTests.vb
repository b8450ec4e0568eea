Imports TablePrint

''' <summary>
''' The sample database's Orders, read through ODBC (the Access driver's stand-in), a DataTable and
''' a grid, and OLE DB, which Mono lacks.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Ordered by customer and product, so the order ids do not come out ascending; OrderIdsInOrder
    ''' lists them in that order.
    ''' </summary>
    Private Const OrdersSql As String = "Select * from  Orders  order by CustomerID,ProductID "
    Private Shared ReadOnly OrderIdsInOrder As String() = {"10255", "10251", "10249", "10254", "10250", "10248", "10253", "10252"}

    Private Shared Function Rows(tp As ClsTablePrint) As String()()
        ' Reads the private _rows of the print object; each row keeps its fields joined by "~!".
        Return GetField(Of String())(tp, "_rows").Select(Function(r) Split(r, "~!")).ToArray()
    End Function

    Private Shared Function ConnectionString() As String
        ' The sample database is expected next to the test program's startup folder.
        Return "Driver={Microsoft Access Driver (*.mdb)};DBQ=" & Application.StartupPath & "\atsmp.mdb"
    End Function

    <Fact>
    Public Sub OdbcButtonPrintsTheOrdersInOrderWithNumbersRightAligned()
        Using form = OpenSample()
            Dim doc = ClickForPreview(form, "btnPreviewDBODBC")
            Dim tp = GetField(Of ClsTablePrint)(form, "_TablePrint")

            ' All eight orders must fit on a single rendered page.
            Assert.Single(RenderDocument(doc))
            Dim printed = Rows(tp)
            Assert.Equal(OrderIdsInOrder, printed.Select(Function(r) r(0)))
            ' UnitPrice 1520 is printed with a thousands separator as 1,520.
            Assert.Equal({"10255", "ALFKI", "2", "緑茶", "20", "1,520"}, printed(0).Take(6))
            Dim cols = GetField(Of ClsTablePrint.表列Type())(tp, "_cols")
            Assert.Equal({"OrderID", "CustomerID", "ProductID", "ProductName", "Quantity", "UnitPrice", "OrderDate"}, cols.Select(Function(c) c.列タイトル))
            ' The numeric columns get 2; the text columns and the date column get 0.
            Assert.Equal({2, 0, 2, 0, 2, 2, 0}, cols.Select(Function(c) c.ColAlign))
        End Using
    End Sub

    <Fact>
    Public Sub SetDateWithAConnectionStringOpensReadsAndCloses()
        Dim tp As New ClsTablePrint("", "")
        ' Given a connection string instead of an open connection, SetDate opens, reads and closes
        ' on its own and returns the row count, 8.
        Assert.Equal(8, tp.SetDate(ConnectionString(), OrdersSql))
        Assert.Equal(OrderIdsInOrder, Rows(tp).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub BadSqlOrAMissingDatabaseEndsInMinusOneAndTheCodesMessage()
        Dim tp As New ClsTablePrint("", "")
        Dim result As Integer
        ' A bad table name gives -1 and one message naming the routine that failed, not an
        ' exception.
        Dim messages = WithDialogs(Sub() result = tp.SetDate(ConnectionString(), "Select * from NoSuchTable"))
        Assert.Equal(-1, result)
        Assert.Contains("on _SetDateFmODBC", TextOf(Assert.Single(messages)))

        ' A driver that cannot be found fails earlier, in the open step, and that routine is named
        ' instead.
        messages = WithDialogs(Sub() result = tp.SetDate("Driver={No Such Driver};DBQ=x.mdb", OrdersSql))
        Assert.Equal(-1, result)
        Assert.Contains("on ODBCx_Open", TextOf(Assert.Single(messages)))
    End Sub

    <Fact>
    Public Sub OleDbButtonEndsInTheCodesMessageWhereOleDbIsMissing()
        Dim opening As List(Of Form) = Nothing
        Using form = OpenSample(opening)
            ' Loading the window already shows one message mentioning OleDb.
            Assert.Contains("OleDb", TextOf(Assert.Single(opening)))
            Dim messages As List(Of Form) = Nothing
            ClickForPreview(form, "btnPreviewDBOledb", messages)
            Assert.Contains("on _SetDateFmOleDb", TextOf(Assert.Single(messages)))
            ' The failure leaves the main window open.
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DataTableButtonFillsTheGridAndGridButtonPrintsItsVisibleRows()
        Using form = OpenSample()
            Dim tp = GetField(Of ClsTablePrint)(form, "_TablePrint")
            Dim doc = ClickForPreview(form, "btnデータグリッドにデータ表示")
            Dim grid = Find(Of DataGridView)(form, "dgv")
            Assert.Equal(8, grid.Rows.Count)
            Assert.Equal(OrderIdsInOrder, Rows(tp).Select(Function(r) r(0)))
            ' The DataTable's date column is a D column, printed as a date.
            Assert.Equal("2026/07/12", Rows(tp)(0)(6))
            Assert.Single(RenderDocument(doc))

            grid.CurrentCell = grid(0, 0)
            grid.Rows(2).Visible = False
            ClickForPreview(form, "btnデータグリッドを印刷")
            ' The hidden third row's order id must be missing from what the grid button prints.
            Assert.Equal(OrderIdsInOrder.Where(Function(id, i) i <> 2), Rows(tp).Select(Function(r) r(0)))
        End Using
    End Sub

End Class
