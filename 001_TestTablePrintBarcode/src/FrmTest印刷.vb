''' <summary>
''' Windows form that exercises the TablePrint library's preview printing from several data sources:
''' in-memory string rows, an Access file read through ODBC and through OLE DB, a DataTable, and the
''' dgv grid. Load creates one ClsTablePrint instance and opens both database connections, and the
''' button handlers reuse them. Each preview handler calls the instance in the same order: an
''' optional Brush, 印刷初期化, an optional 印刷列タイトル, 印刷列フォーマット, 用紙設定, one data-loading step (SetDate or
''' repeated SetDataFmCSV), and finally Preview with a caption. The barcode preview runs only when
''' BarCodeFG is True.
''' </summary>
Public Class FrmTest印刷
    ''' <summary>
    ''' Single print object created in Load and shared by every handler, so a setting such as Brush
    ''' assigned in one handler is made on the same instance that later handlers use.
    ''' </summary>
    Dim _TablePrint As TablePrint.ClsTablePrint
    ''' <summary>
    ''' OLE DB connection to atsmp.mdb; opened in Load inside a Try, so it can be left unopened if
    ''' that open fails.
    ''' </summary>
    Dim _CnOleDB As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' ODBC connection to the same atsmp.mdb file; it serves the ODBC preview and the DataTable
    ''' that is shown in dgv.
    ''' </summary>
    Dim _CnOdbc As System.Data.Odbc.OdbcConnection

    Dim _SQLSmp01 As String = "Select * from  Customers"
    ''' <summary>
    ''' Query run by both database previews and by the DataTable load; it orders rows by CustomerID,
    ''' then ProductID, in all three uses.
    ''' </summary>
    Dim _SQLSmp02 As String = "Select * from  Orders  order by CustomerID,ProductID "

    ''' <summary>
    ''' Fourteen comma-separated column titles for the CSV preview, mixing half-width names with
    ''' Japanese ones; the count matches the 14 values in each TestDataNN row.
    ''' </summary>
    Public TestTitle As String = "Ti0, T01, T02, Title03, Title04, 行タイトル05, 行タイトル06, 行タイトル07, 行タイトル08, 行タイトル09, 他10, 意11, 戸12, ル13"
    ''' <summary>
    ''' One alignment per column, cycling LEFT, CENTER, RIGHT over 14 entries, so column 0 is LEFT,
    ''' 1 CENTER, 2 RIGHT, 3 LEFT again, and column 13 (13 mod 3 = 1) is CENTER.
    ''' </summary>
    Public TestColAlign() As Integer = {TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.CENTER, TablePrint.ClsTablePrint.ALIGNmth.RIGHT _
    , TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.CENTER, TablePrint.ClsTablePrint.ALIGNmth.RIGHT _
    , TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.CENTER, TablePrint.ClsTablePrint.ALIGNmth.RIGHT _
    , TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.CENTER, TablePrint.ClsTablePrint.ALIGNmth.RIGHT _
    , TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.CENTER}

    ''' <summary>
    ''' First of fifty 14-value rows fed in by testDataSet; columns 1 and 2 hold numeric-looking
    ''' text, "1" and "12.34" in every later row, and only this row uses "1000" and "1234.46".
    ''' </summary>
    Public TestData00() As String = {"b", "1000", "1234.46", "bbbb", "bbbbb", "b", "bb", "bbb", "bbbb", "bbbbb", "bbbbbb", "bbbbbb", "b", "bb"}
    Public TestData01() As String = {"0", "1", "12.34", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13"}
    ''' <summary>
    ''' Repeats the previous row with full-width digits such as "１０" in every column except 1 and 2,
    ''' which stay half-width.
    ''' </summary>
    Public TestData02() As String = {"０", "1", "12.34", "３", "４", "５", "６", "７", "８", "９", "１０", "１１", "１２", "１３"}
    Public TestData03() As String = {"a", "1", "12.34", "aaaa", "aaaaa", "aaaaaa", "aaaaaaa", "aaaaaaaa", "aaaaaaaaa", "aaaaaaaaaa", "aaaaaaaaaaa", "aaaaaaaaaaaa", "aaaaaaaaaaaa", "aaaaaaaaaaaaa"}
    ''' <summary>
    ''' Rows 04, 13, 23, 33 and 43 are empty everywhere except columns 1 and 2, while rows 09, 19,
    ''' 29, 39 and 49 leave only column 0 empty.
    ''' </summary>
    Public TestData04() As String = {"", "1", "12.34", "", "", "", "", "", "", "", "", "", "", ""}
    Public TestData05() As String = {"あ", "1", "12.34", "ああああ", "あああああ", "あ", "ああ", "あああ", "ああああ", "あああああ", "ああああああ", "あああああああ", "ああああああああ", "あ"}
    Public TestData06() As String = {"cc", "1", "12.34", "c", "cc", "ccc", "cccc", "ccccc", "c", "cc", "ccc", "c", "cc", "ccc"}
    Public TestData07() As String = {"い", "1", "12.34", "いいいい", "いいいいい", "い", "いい", "いいい", "いいいい", "いいいいい", "い", "いい", "いいい", "い"}
    Public TestData08() As String = {"d", "1", "12.34", "dddd", "ddddd", "d", "dd", "ddd", "dddd", "", "d", "dd", "ddd", "dddd"}
    Public TestData09() As String = {"", "1", "12.34", "fff", "ffff", "fffff", "ffffff", "f", "ff", "fff", "ffff", "fffff", "fffff", "ffff"}

    Public TestData10() As String = {"0", "1", "12.34", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13"}
    ''' <summary>
    ''' Rows 11, 31 and 41 fill columns 6 to 8 with runs of 15, 16 and 17 full-width digits, the
    ''' longest digit cells in this data.
    ''' </summary>
    Public TestData11() As String = {"０", "1", "12.34", "３３３", "４４", "５５５", "６６６６６６６６６６６６６６６", "７７７７７７７７７７７７７７７８", "８８８８８８８８８８８８８８８９９", "９", "１０", "１１", "１２", "１３"}
    ''' <summary>
    ''' Rows 12, 32 and 42 put a long run of x in front of the letters in columns 6 to 13, making
    ''' them the longest cells in the CSV data.
    ''' </summary>
    Public TestData12() As String = {"a", "1", "12.34", "aaaa", "aaaaa", "aaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaaa"}
    Public TestData13() As String = {"", "1", "12.34", "", "", "", "", "", "", "", "", "", "", ""}
    Public TestData14() As String = {"あ", "1", "12.34", "ああああ", "あああああ", "あ", "ああ", "あああ", "ああああ", "あああああ", "ああああああ", "あああああああ", "ああああああああ", "あ"}
    Public TestData15() As String = {"b", "1", "12.34", "bbbb", "bbbbb", "b", "bb", "bbb", "bbbb", "bbbbb", "bbbbbb", "bbbbbb", "b", "bb"}
    Public TestData16() As String = {"cc", "1", "12.34", "c", "cc", "ccc", "cccc", "ccccc", "c", "cc", "ccc", "c", "cc", "ccc"}
    Public TestData17() As String = {"い", "1", "12.34", "いいいい", "いいいいい", "い", "いい", "いいい", "いいいい", "いいいいい", "い", "いい", "いいい", "い"}
    Public TestData18() As String = {"d", "1", "12.34", "dddd", "ddddd", "d", "dd", "ddd", "dddd", "", "d", "dd", "ddd", "dddd"}
    Public TestData19() As String = {"", "1", "12.34", "fff", "ffff", "fffff", "ffffff", "f", "ff", "fff", "ffff", "fffff", "fffff", "ffff"}

    Public TestData20() As String = {"0", "1", "12.34", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13"}
    Public TestData21() As String = {"０", "1", "12.34", "３", "４", "５", "６", "７", "８", "９", "１０", "１１", "１２", "１３"}
    Public TestData22() As String = {"a", "1", "12.34", "aaaa", "aaaaa", "aaaaaa", "aaaaaaa", "aaaaaaaa", "aaaaaaaaa", "aaaaaaaaaa", "aaaaaaaaaaa", "aaaaaaaaaaaa", "aaaaaaaaaaaa", "aaaaaaaaaaaaa"}
    Public TestData23() As String = {"", "1", "12.34", "", "", "", "", "", "", "", "", "", "", ""}
    Public TestData24() As String = {"あ", "1", "12.34", "ああああ", "あああああ", "あ", "ああ", "あああ", "ああああ", "あああああ", "ああああああ", "あああああああ", "ああああああああ", "あ"}
    Public TestData25() As String = {"b", "1", "12.34", "bbbb", "bbbbb", "b", "bb", "bbb", "bbbb", "bbbbb", "bbbbbb", "bbbbbb", "b", "bb"}
    Public TestData26() As String = {"cc", "1", "12.34", "c", "cc", "ccc", "cccc", "ccccc", "c", "cc", "ccc", "c", "cc", "ccc"}
    Public TestData27() As String = {"い", "1", "12.34", "いいいい", "いいいいい", "い", "いい", "いいい", "いいいい", "いいいいい", "い", "いい", "いいい", "い"}
    Public TestData28() As String = {"d", "1", "12.34", "dddd", "ddddd", "d", "dd", "ddd", "dddd", "", "d", "dd", "ddd", "dddd"}
    Public TestData29() As String = {"", "1", "12.34", "fff", "ffff", "fffff", "ffffff", "f", "ff", "fff", "ffff", "fffff", "fffff", "ffff"}

    Public TestData30() As String = {"0", "1", "12.34", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13"}
    Public TestData31() As String = {"０", "1", "12.34", "３３３", "４４", "５５５", "６６６６６６６６６６６６６６６", "７７７７７７７７７７７７７７７８", "８８８８８８８８８８８８８８８９９", "９", "１０", "１１", "１２", "１３"}
    Public TestData32() As String = {"a", "1", "12.34", "aaaa", "aaaaa", "aaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaaa"}
    Public TestData33() As String = {"", "1", "12.34", "", "", "", "", "", "", "", "", "", "", ""}
    Public TestData34() As String = {"あ", "1", "12.34", "ああああ", "あああああ", "あ", "ああ", "あああ", "ああああ", "あああああ", "ああああああ", "あああああああ", "ああああああああ", "あ"}
    Public TestData35() As String = {"b", "1", "12.34", "bbbb", "bbbbb", "b", "bb", "bbb", "bbbb", "bbbbb", "bbbbbb", "bbbbbb", "b", "bb"}
    Public TestData36() As String = {"cc", "1", "12.34", "c", "cc", "ccc", "cccc", "ccccc", "c", "cc", "ccc", "c", "cc", "ccc"}
    Public TestData37() As String = {"い", "1", "12.34", "いいいい", "いいいいい", "い", "いい", "いいい", "いいいい", "いいいいい", "い", "いい", "いいい", "い"}
    Public TestData38() As String = {"d", "1", "12.34", "dddd", "ddddd", "d", "dd", "ddd", "dddd", "", "d", "dd", "ddd", "dddd"}
    Public TestData39() As String = {"", "1", "12.34", "fff", "ffff", "fffff", "ffffff", "f", "ff", "fff", "ffff", "fffff", "fffff", "ffff"}

    Public TestData40() As String = {"0", "1", "12.34", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13"}
    Public TestData41() As String = {"０", "1", "12.34", "３３３", "４４", "５５５", "６６６６６６６６６６６６６６６", "７７７７７７７７７７７７７７７８", "８８８８８８８８８８８８８８８９９", "９", "１０", "１１", "１２", "１３"}
    Public TestData42() As String = {"a", "1", "12.34", "aaaa", "aaaaa", "aaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaa", "xxxxxxxxxxxxxxxxxxxxxxxxaaaaaaaaaaaaa"}
    Public TestData43() As String = {"", "1", "12.34", "", "", "", "", "", "", "", "", "", "", ""}
    Public TestData44() As String = {"あ", "1", "12.34", "ああああ", "あああああ", "あ", "ああ", "あああ", "ああああ", "あああああ", "ああああああ", "あああああああ", "ああああああああ", "あ"}
    Public TestData45() As String = {"b", "1", "12.34", "bbbb", "bbbbb", "b", "bb", "bbb", "bbbb", "bbbbb", "bbbbbb", "bbbbbb", "b", "bb"}
    Public TestData46() As String = {"cc", "1", "12.34", "c", "cc", "ccc", "cccc", "ccccc", "c", "cc", "ccc", "c", "cc", "ccc"}
    Public TestData47() As String = {"い", "1", "12.34", "いいいい", "いいいいい", "い", "いい", "いいい", "いいいい", "いいいいい", "い", "いい", "いいい", "い"}
    Public TestData48() As String = {"d", "1", "12.34", "dddd", "ddddd", "d", "dd", "ddd", "dddd", "", "d", "dd", "ddd", "dddd"}
    Public TestData49() As String = {"", "1", "12.34", "fff", "ffff", "fffff", "ffffff", "f", "ff", "fff", "ffff", "fffff", "fffff", "ffff"}


    ''' <summary>
    ''' Eight titles grouped in pairs: two JAN8, a plain T01, two Jan13, a plain T04, and two
    ''' Code39.
    ''' </summary>
    Public Test02Title As String = "JAN8,JAN8, T01, Jan13, Jan13, T04,Code39,Code39"
    Public Test02ColAlign() As Integer = {TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.LEFT _
    , TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.LEFT, TablePrint.ClsTablePrint.ALIGNmth.LEFT}

    ''' <summary>
    ''' Eleven barcode rows; each repeats its value in both columns of a pair and puts four spaces
    ''' in the plain columns 2 and 5. The JAN8 values have 7 digits and the Jan13 values 12, their
    ''' last digit steps 8, 9, 0, 1 and so on, and row 10 equals row 00.
    ''' </summary>
    Public Test02Data00() As String = {"2345678", "2345678", "    ", "234567890123", "234567890123", "    ", "1abcdefghijklmn", "1abcdefghijklmn"}
    Public Test02Data01() As String = {"2345679", "2345679", "    ", "234567890124", "234567890124", "    ", "2abcdefghijklmn", "2abcdefghijklmn"}
    Public Test02Data02() As String = {"2345670", "2345670", "    ", "234567890125", "234567890125", "    ", "3abcdefghijklmn", "3abcdefghijklmn"}
    Public Test02Data03() As String = {"2345671", "2345671", "    ", "234567890126", "234567890126", "    ", "4abcdefghijklmn", "4abcdefghijklmn"}
    Public Test02Data04() As String = {"2345672", "2345672", "    ", "234567890127", "234567890127", "    ", "5abcdefghijklmn", "5abcdefghijklmn"}
    Public Test02Data05() As String = {"2345673", "2345673", "    ", "234567890128", "234567890128", "    ", "6abcdefghijklmn", "6abcdefghijklmn"}
    Public Test02Data06() As String = {"2345674", "2345674", "    ", "234567890129", "234567890129", "    ", "7abcdefghijklmn", "7abcdefghijklmn"}
    Public Test02Data07() As String = {"2345675", "2345675", "    ", "234567890120", "234567890120", "    ", "8abcdefghijklmn", "8abcdefghijklmn"}
    Public Test02Data08() As String = {"2345676", "2345676", "    ", "234567890121", "234567890121", "    ", "9abcdefghijklmn", "9abcdefghijklmn"}
    Public Test02Data09() As String = {"2345677", "2345677", "    ", "234567890122", "234567890122", "    ", "0abcdefghijklmn", "0abcdefghijklmn"}
    Public Test02Data10() As String = {"2345678", "2345678", "    ", "234567890123", "234567890123", "    ", "1abcdefghijklmn", "1abcdefghijklmn"}

    ''' <summary>
    ''' Runs once as the form loads: it prepares the shared print object and both connections, then
    ''' shows the library's version and barcode license text in labels.
    ''' </summary>
    Private Sub FrmTest印刷_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim StCn As String
        Dim StCnOLEDB As String
        ' Both connection strings point at atsmp.mdb in the startup folder, one for the Jet 4.0
        ' OLE DB provider and one for the Access ODBC driver, so the file has to sit beside the
        ' executable.
        Dim aFnam As String = System.Windows.Forms.Application.StartupPath & "\atsmp.mdb"

        StCnOLEDB = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & aFnam
        StCn = "Driver={Microsoft Access Driver (*.mdb)};DBQ=" & aFnam

        _TablePrint = New TablePrint.ClsTablePrint("", "")    'データーグリッドビューを印刷する場合は、ColHeadString に　dgv を設定する。

        _CnOdbc = New System.Data.Odbc.OdbcConnection(StCn)
        _CnOdbc.ConnectionString = StCn
        ' This open is not inside a Try, unlike the OLE DB one below, so an exception here leaves
        ' the Load handler.
        _CnOdbc.Open()

        ' An OLE DB failure is reported with MsgBox and loading continues with _CnOleDB created
        ' but not open, so the ODBC-based buttons still have their connection.
        Try
            _CnOleDB = New System.Data.OleDb.OleDbConnection(StCnOLEDB)
            _CnOleDB.ConnectionString = StCnOLEDB
            _CnOleDB.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' ClsVersion and BarCodeLicense are read through the class name rather than the
        ' _TablePrint instance.
        Me.LblVersion.Text = "TeblePrintDLL Version= " & TablePrint.ClsTablePrint.ClsVersion
        Me.lblBarCodeLicense.Text = TablePrint.ClsTablePrint.BarCodeLicense

    End Sub

    Private Sub btn解除キー登録_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn解除キー登録.Click
        ' Passes a caption and a message string to the library's key registration screen.
        _TablePrint.解除キー登録画面表示("TablePrint.dll の解除キー登録", "TablePrint.DLL    の解除キーを登録します。")
    End Sub

    Private Sub btn印刷設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn印刷設定.Click
        _TablePrint.印刷設定()
    End Sub

    Private Sub btnデータグリッドを印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnデータグリッドを印刷.Click
        ' Every setup argument is an empty string here; the rows come from the grid through
        ' SetDate(dgv).
        _TablePrint.印刷初期化("", "")
        _TablePrint.印刷列タイトル("")
        _TablePrint.印刷列フォーマット("")
        ' 行高=5 is the row height used by every non-barcode preview, against 15 for the barcode
        ' one.
        _TablePrint.用紙設定 = "行高=5"
        _TablePrint.SetDate(dgv) 'データーグリッドビューの印刷
        _TablePrint.Preview("データグリッドビューの印刷例です")
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Dim BrosN As Brush

        ' Each colored preview picks its own brush (PowderBlue here, Wheat for ODBC, Thistle for
        ' OLE DB) and assigns it before 印刷初期化; the grid and DataTable handlers assign no brush.
        BrosN = Brushes.PowderBlue
        _TablePrint.Brush = BrosN
        ' TestTitle supplies 14 titles, one for each of the 14 values per row that testDataSet
        ' adds next.
        _TablePrint.印刷初期化(TestTitle, "")
        _TablePrint.印刷列フォーマット("")
        _TablePrint.用紙設定 = "行高=5"
        testDataSet()
        _TablePrint.Preview("ＣＳＶデータの印刷例です")
    End Sub
    Private Sub btnPreview01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview01.Click
        ' BarCodeFG is checked first, so when it is False the handler returns before any print
        ' setting is changed.
        If _TablePrint.BarCodeFG = False Then
            MsgBox("このDLLは、バーコード印刷には、未対応です。")
            Exit Sub
        End If

        _TablePrint.印刷初期化("JAN8,JAN8, T01, Jan13, Jan13, T04,Code39,Code39", "")
        ' Counting from zero, columns 1, 4 and 7 are the second column of the JAN8, Jan13 and
        ' Code39 title pairs, and each gets B8, B13 or B39 to match its title.
        _TablePrint.印刷列フォーマット("1/B8, 4/B13, 7/B39")
        ' Rows are set to 行高=15, three times the 5 used by the other previews.
        _TablePrint.用紙設定 = "行高=15"
        test01DataSet()
        _TablePrint.Preview("バーコードの印刷例です")
    End Sub
    Private Sub btnPreviewDBODBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewDBODBC.Click
        Dim BrosN As Brush

        BrosN = Brushes.Wheat
        _TablePrint.Brush = BrosN
        _TablePrint.印刷初期化("", "")
        _TablePrint.印刷列フォーマット("")
        _TablePrint.用紙設定 = "行高=5"
        ' The OLE DB handler below makes the same SetDate call with _CnOleDB, so both previews run
        ' _SQLSmp02 against the same atsmp.mdb.
        _TablePrint.SetDate(_CnOdbc, _SQLSmp02, True, Nothing) 'ＳＱＬ:_SQLSmp02による印刷
        _TablePrint.Preview("ＯＤＢＣ接続 ＤＢの印刷例です")
    End Sub
    Private Sub btnPreviewDBOledb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewDBOledb.Click
        Dim BrosN As Brush

        BrosN = Brushes.Thistle
        _TablePrint.Brush = BrosN
        _TablePrint.印刷初期化("", "")
        _TablePrint.印刷列フォーマット("")
        _TablePrint.用紙設定 = "行高=5"
        _TablePrint.SetDate(_CnOleDB, _SQLSmp02, True, Nothing) 'ＳＱＬ:_SQLSmp02による印刷
        _TablePrint.Preview("OleDB接続 DBの印刷例です")
    End Sub

    Private Sub btnデータグリッドにデータ表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnデータグリッドにデータ表示.Click
        Dim DataTable1 As System.Data.DataTable = Nothing
        Dim rtn As Integer

        rtn = ODBCx_GetToDT(_CnOdbc, _SQLSmp02, DataTable1)
        If rtn < 0 Then Exit Sub '読込失敗はODBCx_GetToDTが表示済み
        ' The same DataTable is bound to dgv for display and passed to SetDate below, so the
        ' preview prints the table's rows, not the grid's cells.
        dgv.DataSource = DataTable1
        dgv.AutoGenerateColumns = False
        ' Turning off user-added rows keeps the grid's empty new-row line out of view.
        dgv.AllowUserToAddRows = False

        _TablePrint.印刷初期化("", "")
        _TablePrint.印刷列タイトル("")
        _TablePrint.印刷列フォーマット("")
        _TablePrint.用紙設定 = "行高=5"
        _TablePrint.SetDate(DataTable1)
        _TablePrint.Preview("データテーブルの印刷例です")
    End Sub

    Private Sub btn列書式作成_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn列書式作成.Click
        ' ShowDialog blocks this form until Frm列フォーマット作成 closes.
        Frm列フォーマット作成.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns 1 after filling pDataTable, or -1 after showing the SQL and error text in a MsgBox;
    ''' callers test for a negative result. pDataTable is replaced by a new table before Fill, so on
    ''' failure it can hold a partly filled table.
    ''' </summary>
    Private Function ODBCx_GetToDT(pCn As System.Data.Odbc.OdbcConnection, pSQL As String, ByRef pDataTable As System.Data.DataTable) As Integer
        Dim DataAdapter As System.Data.Odbc.OdbcDataAdapter = Nothing

        Try
            DataAdapter = New System.Data.Odbc.OdbcDataAdapter(pSQL, pCn)
            pDataTable = New System.Data.DataTable()
            ' Fill works on the connection as it stands; since Load already opened it, it stays
            ' open afterwards and only the adapter is disposed in Finally.
            DataAdapter.Fill(pDataTable)
            Return 1
        Catch ex As Exception
            MsgBox("データアダプターへの読込失敗 on ODBCx_GetToDT" & vbNewLine & pSQL & vbNewLine & ex.Message)
            Return -1
        Finally
            ' The Nothing check covers a failure inside the adapter constructor, when no adapter
            ' exists to dispose.
            If DataAdapter IsNot Nothing Then
                DataAdapter.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds TestData00 and TestData01 straight into the grid, one cell per string;
    ''' DataGridView.Rows.Add needs columns to exist and throws when the grid is bound to a
    ''' DataSource.
    ''' </summary>
    Private Sub DGVtestDataset()

        dgv.Rows.Add(TestData00)
        dgv.Rows.Add(TestData01)
    End Sub
    ''' <summary>
    ''' Feeds all fifty TestData rows, 00 through 49, to the print object with one SetDataFmCSV call
    ''' per row in numeric order.
    ''' </summary>
    Private Sub testDataSet()
        _TablePrint.SetDataFmCSV(TestData00)
        _TablePrint.SetDataFmCSV(TestData01)
        _TablePrint.SetDataFmCSV(TestData02)
        _TablePrint.SetDataFmCSV(TestData03)
        _TablePrint.SetDataFmCSV(TestData04)
        _TablePrint.SetDataFmCSV(TestData05)
        _TablePrint.SetDataFmCSV(TestData06)
        _TablePrint.SetDataFmCSV(TestData07)
        _TablePrint.SetDataFmCSV(TestData08)
        _TablePrint.SetDataFmCSV(TestData09)
        _TablePrint.SetDataFmCSV(TestData10)
        _TablePrint.SetDataFmCSV(TestData11)
        _TablePrint.SetDataFmCSV(TestData12)
        _TablePrint.SetDataFmCSV(TestData13)
        _TablePrint.SetDataFmCSV(TestData14)
        _TablePrint.SetDataFmCSV(TestData15)
        _TablePrint.SetDataFmCSV(TestData16)
        _TablePrint.SetDataFmCSV(TestData17)
        _TablePrint.SetDataFmCSV(TestData18)
        _TablePrint.SetDataFmCSV(TestData19)
        _TablePrint.SetDataFmCSV(TestData20)
        _TablePrint.SetDataFmCSV(TestData21)
        _TablePrint.SetDataFmCSV(TestData22)
        _TablePrint.SetDataFmCSV(TestData23)
        _TablePrint.SetDataFmCSV(TestData24)
        _TablePrint.SetDataFmCSV(TestData25)
        _TablePrint.SetDataFmCSV(TestData26)
        _TablePrint.SetDataFmCSV(TestData27)
        _TablePrint.SetDataFmCSV(TestData28)
        _TablePrint.SetDataFmCSV(TestData29)
        _TablePrint.SetDataFmCSV(TestData30)
        _TablePrint.SetDataFmCSV(TestData31)
        _TablePrint.SetDataFmCSV(TestData32)
        _TablePrint.SetDataFmCSV(TestData33)
        _TablePrint.SetDataFmCSV(TestData34)
        _TablePrint.SetDataFmCSV(TestData35)
        _TablePrint.SetDataFmCSV(TestData36)
        _TablePrint.SetDataFmCSV(TestData37)
        _TablePrint.SetDataFmCSV(TestData38)
        _TablePrint.SetDataFmCSV(TestData39)
        _TablePrint.SetDataFmCSV(TestData40)
        _TablePrint.SetDataFmCSV(TestData41)
        _TablePrint.SetDataFmCSV(TestData42)
        _TablePrint.SetDataFmCSV(TestData43)
        _TablePrint.SetDataFmCSV(TestData44)
        _TablePrint.SetDataFmCSV(TestData45)
        _TablePrint.SetDataFmCSV(TestData46)
        _TablePrint.SetDataFmCSV(TestData47)
        _TablePrint.SetDataFmCSV(TestData48)
        _TablePrint.SetDataFmCSV(TestData49)
    End Sub
    ''' <summary>
    ''' Feeds the eleven barcode rows, Test02Data00 through Test02Data10, in order; the last repeats
    ''' the first row's values.
    ''' </summary>
    Private Sub test01DataSet()
        _TablePrint.SetDataFmCSV(Test02Data00)
        _TablePrint.SetDataFmCSV(Test02Data01)
        _TablePrint.SetDataFmCSV(Test02Data02)
        _TablePrint.SetDataFmCSV(Test02Data03)
        _TablePrint.SetDataFmCSV(Test02Data04)
        _TablePrint.SetDataFmCSV(Test02Data05)
        _TablePrint.SetDataFmCSV(Test02Data06)
        _TablePrint.SetDataFmCSV(Test02Data07)
        _TablePrint.SetDataFmCSV(Test02Data08)
        _TablePrint.SetDataFmCSV(Test02Data09)
        _TablePrint.SetDataFmCSV(Test02Data10)
    End Sub


End Class
