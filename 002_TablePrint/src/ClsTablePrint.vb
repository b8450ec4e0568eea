' Lays out and prints a table of text rows on a PrintDocument, with a preview dialog, optional
' column totals and barcode columns. Rows come from CSV text or files, string arrays, a DataTable,
' a DataGridView or an ODBC/OLE DB query. Each source first builds the column list (_cols) from
' titles and a 'column/type/sum/decimals' format string; then _DataSet formats each row, widens
' the column widths and appends the row to _rows as one separator-joined string. PrintPage drives
' printing: on the first page _印刷準備 adds the total row, measures fonts and the printable area,
' assigns columns to horizontal pages and counts rows per page, and each page then draws its
' header and its slice of rows. Paper, orientation, margins, font size and row height are stored
' in the registry under the assembly name, and the constructors load them and apply them to the
' document before anything prints.
Imports System.Drawing
Imports System.Windows.Forms
Public Class ClsTablePrint
    ''' <summary>
    ''' Passed to the settings dialog as _versionText.
    ''' </summary>
    Public Const ClsVersion As String = "0.5.0.3"
    ''' <summary>
    ''' Alignment codes stored in 表列Type.ColAlign. _1行内一列内容出力 pads Right text on the left, pads
    ''' Center text by half the spare width, and leaves Left text as it is.
    ''' </summary>
    Public Const cColAlign_Left As Integer = 0
    Public Const cColAlign_Center As Integer = 1
    Public Const cColAlign_Right As Integer = 2
    ''' <summary>
    ''' Named mirror of the three alignment constants; the class itself stores and compares the
    ''' Integer values.
    ''' </summary>
    Public Enum ALIGNmth
        LEFT = cColAlign_Left
        CENTER = cColAlign_Center
        RIGHT = cColAlign_Right
    End Enum
    ''' <summary>
    ''' Paper codes are indexes into _paperNames, so their order must stay A5, A4, A3, B5, B4, B3;
    ''' SetPaperSize matches the name at that index against the printer's PaperName list.
    ''' </summary>
    Public Const c用紙A5 As Integer = 0
    Public Const c用紙A4 As Integer = 1
    Public Const c用紙A3 As Integer = 2
    Public Const c用紙B5 As Integer = 3
    Public Const c用紙B4 As Integer = 4
    Public Const c用紙B3 As Integer = 5
    ''' <summary>
    ''' Orientation values for 用紙方向横 and _landscape; True prints landscape.
    ''' </summary>
    Public Const c用紙方向縦 As Boolean = False
    Public Const c用紙方向横 As Boolean = True
    ''' <summary>
    ''' Quoting modes that _CSVStr分解 hands to atCSV分解. Any other value, such as the -1 default of
    ''' _csvType, makes _CSVStr分解 choose a mode from the first character of each line.
    ''' </summary>
    Public Const cCSVTypeカンマ As Integer = 0
    Public Const cCSVTypeダブル As Integer = 1
    Public Const cCSVTypeシングル As Integer = 2
    Public Const cAppName As String = "TablePrint"
    Public Const BarCodeLicense As String = "バーコード印刷には、DotNetBarcode 使用"
    Public Const BarCodeCopyright As String = "2003-2014 ColorfulQRCodeMaker/DotNetBarcode/RealTimeQRCodeMaker　all rights reserved."
    Public Const QRCodeLicense As String = "ＱＲコードは(株)デンソーウェーブの登録商標です。"

#Region "* Class Fields"
    ''' <summary>
    ''' Column definitions, one per title. _ColTitles解析(pStrs) rebuilds them, and _DataSet widens
    ''' them as rows arrive. _DataSet takes its field count from this array, so it must be built
    ''' before any row is added.
    ''' </summary>
    Dim _cols() As 表列Type = New 表列Type(-1) {}
    Dim _colTitles As String = ""
    ''' <summary>
    ''' Comma-separated 'column/type/sum/decimals' items with 1-based column numbers, read by
    ''' _ColFormat解析 and _ColSum解析.
    ''' </summary>
    Dim _colFormats As String = ""
    Dim _colsReady As Boolean = False   'SetDataFmCSVの1回目フラグ
    Dim _sumRow As Boolean = False   '集計フラグをセットしているかどうか合計ラインをだすかどうか
    Dim _decimalPlaces As Integer = 0            '集計列の少数桁数
    Dim _rows() As String = New String(-1) {}  '印刷用配列データ
    ''' <summary>
    ''' Index of the last used entry in _rows; each append resizes _rows with ReDim Preserve to
    ''' _rowLast + 1 entries.
    ''' </summary>
    Dim _rowLast As Integer = -1
    Dim _sumRowAdded As Boolean = False   '合計行を_rowsの最後に追加済みかどうか
    Dim _tableTitle As String = ""
    Dim _printDateFg As Boolean = True
    ''' <summary>
    ''' Default space above and below the text of a row, in printer units;
    ''' _GetPaperSizeAreaPrintArea recomputes the bottom gap from _rowHeight.
    ''' </summary>
    Private Const cRowGapTopDefault As Integer = 3
    Private Const cRowGapBottomDefault As Integer = 19
    ''' <summary>
    ''' Base offset of the column title row's bottom edge; _GetPaperSizeAreaPrintArea adds the two
    ''' row gaps to it to give _headerBottom.
    ''' </summary>
    Private Const cHeaderHeight As Integer = 87
    Private Const cHeaderBorderAdjust As Integer = 2     'Heder BorderLine位置の微調整
    ''' <summary>
    ''' Subtracted from each margin to get the _area offsets, and also the smallest offset allowed:
    ''' a margin of 32 gives 28, and a margin of 3 gives 4.
    ''' </summary>
    Private Const cMarginAdjust As Integer = 4 'Margin位置 : _GetPaperSizeAreaPrintArea（）で使用している
    Private Const cPaintType As Integer = 4 'PaintType 300,300の場合
    ''' <summary>
    ''' Extra column width per character, as a fraction of font height. With a 14-unit font, a
    ''' 10-character column gains CInt(2.1) = 2 units.
    ''' </summary>
    Private Const cBarWidthRate As Single = 0.015F
    Private Const cRegPrint As String = "Print"
    Private Const cRegPreview As String = "Preview"
    Private Const cTypeS As String = "S"
    Private Const cTypeI As String = "I"
    Private Const cTypeC As String = "C"
    Private Const cTypeD As String = "D"
    Private Const cTypeB8 As String = "B8"
    Private Const cTypeB13 As String = "B13"
    Private Const cTypeB39 As String = "B39"
    Private Const cTypeQR As String = "QR"
    Private Const cTypeJ8 As String = "J8"
    Private Const cTypeJ13 As String = "J13"
    Private Const cTypeC39 As String = "C39"

    'BarCodeAreaFontのPt
    Private Const cBar8Chars As Integer = 12    'Font8ptでJANCODE8桁の印刷幅ヒント
    ''' <summary>
    ''' Like the eight-digit hint above, this is the smallest width given to a JAN-13 column;
    ''' _Decision横頁列割付 uses the data width instead when that is larger.
    ''' </summary>
    Private Const cBar13Chars As Integer = 17    'JANCODE13桁の印刷幅ヒント

    ''' <summary>
    ''' Smallest character width given to a QR column, applied the same way as the JAN widths.
    ''' </summary>
    Private Const cQRChars As Integer = 12
    Private Const cRowNoChars As Integer = 6
    Private Const cBarCodeMsg As String = "バーコード印刷には、DotNetBarcode を使用しています。"
    Private Const cBarCodeNoMsg As String = "バーコード印刷未対応"

    ''' <summary>
    ''' Returned by BarCode対応 and handed to the settings dialog.
    ''' </summary>
    Private _barCodeMsg As String = cBarCodeMsg
    Private _barCodeFg As Boolean = True
    Private _printDocument As System.Drawing.Printing.PrintDocument
    Private _previewDialog As System.Windows.Forms.PrintPreviewDialog
    Private _csvType As Integer = -1      ' CSVTypeを初期化、-1なら無視させる
    ''' <summary>
    ''' _disposedValue makes Dispose do its work once. _CtrlNew is True only when _Init created the
    ''' document and dialog, so only those two are disposed, and objects passed to the second
    ''' constructor are left to the caller.
    ''' </summary>
    Protected _disposedValue As Boolean
    Protected _CtrlNew As Boolean

    ''' <summary>
    ''' Widest a plain text column may print, in the units atGetLengthSJis returns; barcode columns
    ''' are not capped by it.
    ''' </summary>
    Dim _maxColChars As Integer = 30  '最大列幅文字数
    Dim _landscape As Boolean = True 'True 横 False 縦
    Dim _paperNames() As String = {"A5", "A4", "A3", "B5", "B4", "B3"}
    Dim _paperIndex As Integer = 1   '印刷用紙サイズ値
    Dim _areaLeft As Integer = 0 'Left 左余白より印刷開始位置ずらし
    Dim _areaTop As Integer = 0 'Top 上余白より印刷開始位置ずらし
    Dim _areaRight As Integer = 0   'Right 右余白より印刷終了位置ずらし
    Dim _areaBottom As Integer = 0   'Bottom  下余白より印刷終了位置ずらし
    ''' <summary>
    ''' Margins are kept at four times the value that the Margin properties and the paper-settings
    ''' string expose, and the layout subtracts these internal values in printer units. For example,
    ''' setting MarginLeft = 7 stores 28.
    ''' </summary>
    Dim _marginLeft As Integer = 28
    Dim _marginRight As Integer = 28
    Dim _marginTop As Integer = 28
    Dim _marginBottom As Integer = 28

    ''' <summary>
    ''' Read from DefaultPageSettings at print time. They are subtracted twice from the printable
    ''' width and height, and once when the title is centred.
    ''' </summary>
    Dim _hardMarginX As Integer = 0   'Horizontal軸で印刷開始可能位置
    Dim _hardMarginY As Integer = 0   'Vertical軸で印刷開始可能位置
    ''' <summary>
    ''' Printable size after the adjusted margins and hard margins; the right and bottom limits are
    ''' _areaLeft + _areaWidth and _areaTop + _areaHeight.
    ''' </summary>
    Dim _areaWidth As Integer = 0   '印刷可能な横幅
    Dim _areaHeight As Integer = 0   '印刷可能な縦幅
    Dim _fontHeight As Integer = 10   '最大文字高さ＝最大Font高さ
    ''' <summary>
    ''' Half the data font height is the width of one character unit in every column width.
    ''' </summary>
    Dim _fontHalfHeight As Integer = 10    '最大文字高さの半分
    ''' <summary>
    ''' Pitch between row tops; after _GetPaperSizeAreaPrintArea it equals _fontHeight + _rowGapTop
    ''' + _rowGapBottom.
    ''' </summary>
    Dim _rowHeight As Integer = 32      '行高さ＝行ピッチ
    Dim _rowGapTop As Integer = cRowGapTopDefault       '行前の隙間
    Dim _rowGapBottom As Integer = cRowGapBottomDefault      '行後の隙間
    Dim _headerBottom As Integer = cHeaderHeight      '列タイトル行の下端位置
    ''' <summary>
    ''' Set by _印刷準備 on the first page; PrintPage walks _pagesH × _pagesV pages in all.
    ''' </summary>
    Dim _pagesV As Integer = 0   '縦印刷頁数
    Dim _pagesH As Integer = 0   '横印刷頁数
    Dim _rowsPerPage As Integer = 0   '１頁分の印刷行数
    ''' <summary>
    ''' Width of the row-number column in characters: the digit count of _rows.Length, at least 2.
    ''' </summary>
    Dim _rowNoChars As Integer = 0   '行NoColの幅：文字数
    Dim _rowNoLeft As Integer = 0   '行NoColの開始位置
    Dim _rowNoRight As Integer = 0   '行NoColの終了位置

    ''FontType
    Dim _fontNames() As String = {"ＭＳ 明朝", "ＭＳ ゴシック"}
    ''' <summary>
    ''' Index into _fontNames; every font is rebuilt from this name when a print run starts.
    ''' </summary>
    Dim _fontIndex As Integer = 1
    Dim _titleFontSize As Integer = 16
    Dim _headerFontSize As Integer = 10
    Dim _dataFontSize As Integer = 10
    Dim _smallFontSize As Integer = 9

    ''PenType
    Dim _titleFont As Font
    ''' <summary>
    ''' Created in _GetPaperSizeAreaPrintArea, which disposes any earlier instance first; they are
    ''' Nothing until the first page is prepared.
    ''' </summary>
    Dim _headerFont As Font
    Dim _dataFont As Font
    Dim _smallFont As Font
    ''' <summary>
    ''' The pens live as long as the object: each run only resets their dash style, and Dispose
    ''' releases them.
    ''' </summary>
    Dim _penThick As New Pen(Color.Black, 2)
    Dim _penThin As New Pen(Color.Black, 1)
    Dim _penDot As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Page counter for the current run; PrintPage increments it and puts it back to 0 after the
    ''' last page.
    ''' </summary>
    Dim _pageNo As Integer = 0
    Dim _fillBrush As Brush = Brushes.Wheat
#End Region
    ''' <summary>
    ''' Holds the result of Releasekey3_OK once construction has run it; -9 before that.
    ''' </summary>
    Public gAuthLevel As Integer = -9
    Protected _AtCom As New CommonUtilities
    Protected _AtDGVCSVCom As New ClsAtDGVCSVCom
    Protected _AtReg As New ClsAtRegistry("", "")

    ''' <summary>
    ''' Per-column state: the title; the widest data in character units; the capped print width;
    ''' alignment and type codes; the horizontal page and x range set by _Decision横頁列割付; the sum
    ''' flag and decimals; and the running total with its formatted text. It is a Structure, so
    ''' methods change it through ByRef array elements and not through copies.
    ''' </summary>
    Public Structure 表列Type
        Public 列タイトル As String
        Public 列最大文字数 As Integer
        Public 列印刷文字数 As Integer
        Public ColAlign As Integer
        Public PgNo As Integer
        Public 印刷開始位置 As Integer
        Public 印刷終了位置 As Integer
        Public DataType As String
        Public SumFG As Integer
        Public 少数桁数 As Integer
        Public 合計 As Double
        Public Str合計 As String
    End Structure

#Region "★★生成、Dispose、レジストーリの読み書き等 AtTablePrintReg"
    ''' <summary>
    ''' Creates its own document and dialog and hooks PrintPage before the settings check, because
    ''' that check needs _printDocument to apply paper size and orientation.
    ''' </summary>
    Sub New(Optional ByVal p氏名 As String = "", Optional ByVal p解除キー As String = "")
        Call _Init()
        Call _Form_認証チェック(p氏名, p解除キー)
    End Sub

    ''' <summary>
    ''' 印刷を既存のPrintDocumentを利用する場合、但し、横印刷の処理は行わないので対応する場合は既存のPrintDocumentに処理を追加する必要がある
    ''' </summary>
    ''' <param name="pPrintDocument"></param>
    ''' <param name="pPrintPreviewDialog"></param>
    Sub New(ByRef pPrintDocument As System.Drawing.Printing.PrintDocument, ByRef pPrintPreviewDialog As PrintPreviewDialog, Optional ByVal p氏名 As String = "", Optional ByVal p解除キー As String = "")
        ' No PrintPage handler is attached here, so the caller's document must call PrintPage
        ' itself; _CtrlNew stays False, and Dispose leaves both objects to the caller.
        _printDocument = pPrintDocument
        _previewDialog = pPrintPreviewDialog
        Call _Form_認証チェック(p氏名, p解除キー)
    End Sub

    ''' <summary>
    ''' Loads the saved settings and applies paper and orientation to _printDocument, then runs the
    ''' release-key check. If the level is below the trial level and the registration screen returns
    ''' False, Application.Exit is called.
    ''' </summary>
    Private Sub _Form_認証チェック(Optional ByVal p氏名 As String = "", Optional ByVal p解除キー As String = "")
        Call LoadPrintConfig()  ''レジストリを読み込み
        Call SetPaperSize()
        Call SetLandscape()
        Mod_Releasekey3_AppConfig.Releasekey3_AppNew(cAppName, "", "")
        gAuthLevel = Mod_Releasekey3.Releasekey3_OK()
        If gAuthLevel < Mod_Releasekey3.cReleasekey3_認証_試用 Then
            Dim blnRtn As Boolean = False
            blnRtn = False
            blnRtn = Mod_Releasekey3.Releasekey3_解除キー登録画面表示("試用期間が過ぎました。", "継続して使用する場合、登録をお願い致します。")
            If Not blnRtn Then
                Application.Exit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 原則的にこのルーチンには各自のPrintDocumentに追加するコードを記載する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _Init()
        _printDocument = New Drawing.Printing.PrintDocument
        _previewDialog = New PrintPreviewDialog
        AddHandler _printDocument.PrintPage, AddressOf _PrintDocument_PrintPage
        _CtrlNew = True
    End Sub
    ''' <summary>
    ''' Every page of the class's own document is drawn by PrintPage, with no title override.
    ''' </summary>
    Private Sub _PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        PrintPage(e, "")
    End Sub
    ''' <summary>
    ''' The objects made by _Init are disposed, and the pens and fonts this class makes.
    ''' Exceptions are swallowed and the flag is set anyway.
    ''' </summary>
    Public Overridable Sub Dispose(Optional ByVal disposing As Boolean = False)
        Try
            If Not Me._disposedValue AndAlso Me._CtrlNew Then
                _printDocument.Dispose()
                _previewDialog.Dispose()
                Me._CtrlNew = False
            End If
            If Not Me._disposedValue Then
                _penThick.Dispose() : _penThin.Dispose() : _penDot.Dispose()
                If _titleFont Is Nothing = False Then _titleFont.Dispose()
                If _headerFont Is Nothing = False Then _headerFont.Dispose()
                If _smallFont Is Nothing = False Then _smallFont.Dispose()
                If _dataFont Is Nothing = False Then _dataFont.Dispose()
            End If
            Me._disposedValue = True
        Catch ex As Exception
        End Try
    End Sub

    ReadOnly Property BarCodeFG As Boolean
        Get
            Return _barCodeFg
        End Get
    End Property

    ReadOnly Property BarCode対応 As String
        Get
            Return _barCodeMsg
        End Get
    End Property

    ''' <summary>
    ''' Both this property and 用紙設定 read and write the same comma-separated 'key=value' string built
    ''' by PaperSettingsGet and parsed by _PaperSettingsSet.
    ''' </summary>
    Property PaperSettings As String
        Get
            Return PaperSettingsGet()
        End Get
        Set(value As String)
            Call _PaperSettingsSet(value)
        End Set
    End Property

    Property 用紙設定 As String
        Get
            Return PaperSettingsGet()
        End Get
        Set(value As String)
            Call _PaperSettingsSet(value)
        End Set
    End Property

    ''' <summary>
    ''' Each margin property exposes the stored value divided by 4. CInt rounds halves to even, so
    ''' 30 reads as 8 and 26 as 6; setting 7 stores 28.
    ''' </summary>
    Property MarginLeft As Integer
        Get
            Return CInt(_marginLeft / 4)
        End Get
        Set(value As Integer)
            _marginLeft = value * 4
        End Set
    End Property

    Property MarginRight As Integer
        Get
            Return CInt(_marginRight / 4)
        End Get
        Set(value As Integer)
            _marginRight = value * 4
        End Set
    End Property

    Property MarginTop As Integer
        Get
            Return CInt(_marginTop / 4)
        End Get
        Set(value As Integer)
            _marginTop = value * 4
        End Set
    End Property

    Property MarginBottom As Integer
        Get
            Return CInt(_marginBottom / 4)
        End Get
        Set(value As Integer)
            _marginBottom = value * 4
        End Set
    End Property

    ''' <summary>
    ''' Setting the index applies the matching paper to _printDocument at once; the value indexes
    ''' _paperNames and matches the c用紙 constants.
    ''' </summary>
    Property 用紙サイズ() As Integer
        Get
            Return _paperIndex
        End Get
        Set(value As Integer)
            _paperIndex = value
            Call SetPaperSize()
        End Set
    End Property

    ''' <summary>
    ''' Accepts a paper name in any case with surrounding spaces; any name other than the six known
    ''' ones selects A4.
    ''' </summary>
    Property 用紙() As String
        Get
            Return _paperNames(_paperIndex)
        End Get
        Set(value As String)
            Dim StrValue As String
            value = value.ToUpper
            StrValue = value.Trim
            If StrValue = "A5" Then
                _paperIndex = c用紙A5
            ElseIf StrValue = "A4" Then
                _paperIndex = c用紙A4
            ElseIf StrValue = "A3" Then
                _paperIndex = c用紙A3
            ElseIf StrValue = "B5" Then
                _paperIndex = c用紙B5
            ElseIf StrValue = "B4" Then
                _paperIndex = c用紙B4
            ElseIf StrValue = "B3" Then
                _paperIndex = c用紙B3
            Else
                _paperIndex = c用紙A4
            End If
            Call SetPaperSize()
        End Set
    End Property

    ''' <summary>
    ''' Setting it applies the orientation to _printDocument at once.
    ''' </summary>
    Property 用紙方向横() As Boolean
        Get
            Return _landscape
        End Get
        Set(value As Boolean)
            _landscape = value
            Call SetLandscape()
        End Set
    End Property

    Property 最大列幅文字数() As Integer
        Get
            Return _maxColChars
        End Get
        Set(value As Integer)
            _maxColChars = value
        End Set
    End Property

    ''' <summary>
    ''' Default decimals for C columns that get none from the format string. It is read when columns
    ''' are cleared or typed, so it must be set before the data is loaded.
    ''' </summary>
    Property 少数桁数() As Integer
        Get
            Return _decimalPlaces
        End Get
        Set(value As Integer)
            _decimalPlaces = value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect at the next print run, when _GetPaperSizeAreaPrintArea rebuilds _dataFont; the
    ''' row pitch and the page counts follow from it.
    ''' </summary>
    Property FontSizeData() As Integer
        Get
            Return _dataFontSize
        End Get
        Set(value As Integer)
            _dataFontSize = value
        End Set
    End Property

    ''' <summary>
    ''' Fill used for the title band, the column title band and every second row.
    ''' </summary>
    Property Brush() As Brush
        Get
            Return _fillBrush
        End Get
        Set(value As Brush)
            _fillBrush = value
        End Set
    End Property

    ''' <summary>
    ''' When False, the header shows only the page label and no date.
    ''' </summary>
    Property 印刷日付印刷() As Boolean
        Get
            Return _printDateFg
        End Get
        Set(value As Boolean)
            _printDateFg = value
        End Set
    End Property

    ''' <summary>
    ''' The page counts are valid only after the first page of a run has been prepared.
    ''' </summary>
    ReadOnly Property 横頁数() As Integer
        Get
            Return _pagesH
        End Get
    End Property
    ReadOnly Property 縦頁数() As Integer
        Get
            Return _pagesV
        End Get
    End Property

    ''' <summary>
    ''' -1, the default, lets each data line choose its own quoting mode; 0, 1 or 2 force one mode
    ''' for data lines. Column titles always use the automatic choice.
    ''' </summary>
    Property CSVType() As Integer
        Get
            Return _csvType
        End Get
        Set(value As Integer)
            _csvType = value
        End Set
    End Property

    Function 解除キー登録画面表示(pMsg01 As String, pMsg02 As String) As Boolean
        Return Mod_Releasekey3.Releasekey3_解除キー登録画面表示(pMsg01, pMsg02)
    End Function

    ''' <summary>
    ''' These three methods all open the same settings dialog.
    ''' </summary>
    Sub ShowPrintConfig()  '印刷設定表示
        Call 印刷設定()
    End Sub
    Sub ShowPrintConfiguration()  '印刷設定表示
        Call 印刷設定()
    End Sub
    ''' <summary>
    ''' Copies the current settings into the dialog and acts on its result code. A result of 1 takes
    ''' the dialog values and saves them to the registry. A result above 1 reloads the saved values,
    ''' dropping unsaved changes. Any other result changes nothing. Margins and row height pass
    ''' through in internal units, not divided by 4.
    ''' </summary>
    Sub 印刷設定()  '印刷設定表示
        Dim Frm As New PrintSettingsForm
        Frm._maxColumnChars = _maxColChars
        Frm._isLandscape = _landscape
        Frm._paperSizeIndex = _paperIndex
        Frm._fontSize = _dataFontSize
        Frm._decimalPlaces = _decimalPlaces
        Frm._lineHeight = _rowHeight
        Frm._barCodeNote = _barCodeMsg
        Frm._marginLeft = _marginLeft
        Frm._marginRight = _marginRight
        Frm._marginTop = _marginTop
        Frm._marginBottom = _marginBottom
        Frm._versionText = ClsVersion

        Frm.ShowDialog()
        If Frm._result > 1 Then
            Call LoadPrintConfig()
        ElseIf Frm._result = 1 Then
            _maxColChars = Frm._maxColumnChars
            _landscape = Frm._isLandscape
            _paperIndex = Frm._paperSizeIndex
            _dataFontSize = Frm._fontSize
            _decimalPlaces = Frm._decimalPlaces
            _rowHeight = Frm._lineHeight
            _marginLeft = Frm._marginLeft
            _marginRight = Frm._marginRight
            _marginTop = Frm._marginTop
            _marginBottom = Frm._marginBottom
            Call SavePrintConfig()
        End If
    End Sub

    ''' <summary>
    ''' All three names reload the saved values into fields only; the document's paper and
    ''' orientation change when Preview or a paper property applies them.
    ''' </summary>
    Sub ReadPrintConfig() 'レジストリ読込
        Call LoadPrintConfig()
    End Sub
    Sub ReadPrintConfiguration() 'レジストリ読込
        Call LoadPrintConfig()
    End Sub
    Sub レジストリ読込() 'レジストリ読込
        Call LoadPrintConfig()
    End Sub

    Sub Initialize(Optional ByVal p列タイトル As String = "", Optional ByVal p列フォーマット As String = "")
        Call 印刷初期化(p列タイトル, p列フォーマット)
    End Sub

    ''' <summary>
    ''' Clears the columns, rows, sum flag and title, then stores the new titles and format string.
    ''' Because _colsReady is cleared, the next SetDataFmCSV call rebuilds the column list from
    ''' them.
    ''' </summary>
    Sub 印刷初期化(Optional ByVal p列タイトル As String = "", Optional ByVal p列フォーマット As String = "")
        _cols = New 表列Type(-1) {}
        _colTitles = ""
        _colFormats = ""
        _colsReady = False  '1回目フラグクリア
        _sumRow = False  '集計フラグクリア
        _rows = New String(-1) {}
        _rowLast = -1
        _tableTitle = ""

        _colTitles = p列タイトル
        _colFormats = p列フォーマット
    End Sub
#Region "* To Data Set Cls"
    ''' <summary>
    ''' Replaces only the title string. Columns already built by SetDataFmCSV keep their old titles
    ''' until 印刷初期化 clears _colsReady.
    ''' </summary>
    Sub ColTitles(ByVal p列タイトル As String)
        _colTitles = p列タイトル
    End Sub
    Sub 印刷列タイトル(ByVal p列タイトル As String)
        _colTitles = p列タイトル
    End Sub

    Property In列タイトル() As String
        Get
            Return _colTitles
        End Get
        Set(value As String)
            _colTitles = value
        End Set
    End Property


    Property In列フォーマット() As String
        Get
            Return _colFormats
        End Get
        Set(value As String)
            _colFormats = value
        End Set
    End Property

    Sub ColFormats(ByVal p列フォーマット As String)
        _colFormats = p列フォーマット
    End Sub
    Sub 印刷列フォーマット(ByVal p列フォーマット As String)
        _colFormats = p列フォーマット
    End Sub
#End Region
#End Region

#Region "SetData :"
    ''' <summary>
    ''' Adds one CSV line. The first call after 印刷初期化 builds the columns from _colTitles and
    ''' _colFormats; later calls only split the line with _csvType and append it. Without titles, it
    ''' shows a message and adds nothing.
    ''' </summary>
    Sub SetDataFmCSV(ByVal pCSV As String)
        Dim StrsES() As String
        If _colsReady = False Then
            If _colTitles.Trim = "" Then
                MessageBox.Show("列タイトルが指定されていません。", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
            ' Titles are split in automatic mode, whatever _csvType says.
            Dim StrsTitle() As String = _CSVStr分解(_colTitles)
            Call _ColTitles解析(StrsTitle)
            Call _ColFormat解析(_colFormats)
            Call _ColSum解析()
            _colsReady = True
        End If
        StrsES = _CSVStr分解(pCSV, _csvType)
        Call _DataSet(StrsES)
    End Sub
    ''' <summary>
    ''' Same as the string overload, but the fields arrive already split, so no quoting mode applies
    ''' and the array goes to _DataSet as it is.
    ''' </summary>
    Sub SetDataFmCSV(ByRef pLnData() As String)
        If _colsReady = False Then
            If _colTitles.Trim = "" Then
                MessageBox.Show("列タイトルが指定されていません。", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
            Dim StrsES() As String = _CSVStr分解(_colTitles)
            Call _ColTitles解析(StrsES)
            Call _ColFormat解析(_colFormats)
            Call _ColSum解析()
            _colsReady = True
        End If
        Call _DataSet(pLnData)
    End Sub

    ''' <summary>
    ''' Returns -1 when the file is missing; otherwise returns the data-row count from
    ''' _SetDateFmCSV. The file name without its extension becomes the table title. Lines are read
    ''' with Encoding.Default and joined with CRLF, so _SetDateFmCSV can split them again.
    ''' </summary>
    Function SetDataFmCSVFile(ByRef pCSVFileName As String, Optional ByVal p列タイトル As String = "") As Integer
        Dim StrTitle As String = ""
        If IO.File.Exists(pCSVFileName) Then

        Else
            Dim StrMsg As String = "指定されたファイルが、存在しません。" & vbCrLf & "ファイル名=" & pCSVFileName
            MsgBox(StrMsg)
            Return -1
        End If
        StrTitle = IO.Path.GetFileNameWithoutExtension(pCSVFileName)
        _tableTitle = StrTitle
        Return _SetDateFmCSV(String.Join(vbCrLf, IO.File.ReadAllLines(pCSVFileName, System.Text.Encoding.Default)), p列タイトル)
    End Function
    ''' <summary>
    ''' Loads CSV text whose first line is the title row, unless p列タイトル is given; returns the
    ''' data-row count.
    ''' </summary>
    Function SetData(ByRef pCSV As String, Optional ByVal p列タイトル As String = "") As Integer
        Return _SetDateFmCSV(pCSV, p列タイトル)
    End Function

    ''' <summary>
    ''' These overloads load a table from a DataTable, a grid, or an SQL query run over an ODBC
    ''' connection string, an open ODBC connection or an open OLE DB connection. Each one rebuilds
    ''' the columns from the source's field names and types.
    ''' </summary>
    Function SetDate(ByRef pDT As DataTable) As Integer
        Return _SetDateFmDT(pDT)
    End Function
    Function SetDate(ByRef pDGV As DataGridView) As Integer
        Return _SetDateFmDGV(pDGV)
    End Function
    Function SetDate(ByVal pCnStr As String, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Return _SetDateFmODBC(pCnStr, pSQL, pBatFg, pStatusBar)
    End Function
    Function SetDate(ByRef pCn As Data.Odbc.OdbcConnection, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Return _SetDateFmODBC(pCn, pSQL, pBatFg, pStatusBar)
    End Function
    Function SetDate(ByRef pCn As Data.OleDb.OleDbConnection, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Return _SetDateFmOleDb(pCn, pSQL, pBatFg, pStatusBar)
    End Function

#End Region
#Region "印刷 Printer :"
    ''' <summary>
    ''' Resets the page counter so that the run starts with preparation, then applies orientation
    ''' and paper. It shows the preview at the last saved bounds (100, 100, 900 wide and 650 high by
    ''' default) and saves the bounds again when the dialog closes.
    ''' </summary>
    Sub Preview(Optional ByVal p表タイトル As String = "")
        Dim strAppName As String = My.Application.Info.AssemblyName
        Dim intRtn, intHeight, intLeft As Integer
        Dim intTop As Integer = 0
        intLeft = 0
        intHeight = 0
        Dim intWidth As Integer = 0
        intRtn = 0
        If p表タイトル.Trim <> "" Then
            _tableTitle = p表タイトル
        End If
        _pageNo = 0
        _previewDialog.Document = _printDocument
        Call SetLandscape()
        Call SetPaperSize()

        intTop = _AtReg.AtRegistryRead(strAppName, cRegPreview, "Top", 100)
        intLeft = _AtReg.AtRegistryRead(strAppName, cRegPreview, "left", 100)
        intHeight = _AtReg.AtRegistryRead(strAppName, cRegPreview, "Height", 650)
        intWidth = _AtReg.AtRegistryRead(strAppName, cRegPreview, "Width", 900)
        _previewDialog.Top = intTop
        _previewDialog.Left = intLeft
        _previewDialog.Height = intHeight
        _previewDialog.Width = intWidth
        _previewDialog.ShowDialog()

        intTop = _previewDialog.Top
        intLeft = _previewDialog.Left
        intHeight = _previewDialog.Height
        intWidth = _previewDialog.Width
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPreview, "Top", intTop)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPreview, "left", intLeft)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPreview, "Height", intHeight)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPreview, "Width", intWidth)

    End Sub

    ''' <summary>
    ''' Draws one page per call and tells the print system whether more follow. Pages run across
    ''' before down: with _pagesH = 2 and _pagesV = 3, call 3 draws horizontal page 0 of vertical
    ''' page 1, and call 6 is the last. Always returns 1.
    ''' </summary>
    Function PrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs, Optional ByVal p表タイトル As String = "") As Integer
        Dim lng横印刷X軸 As Integer
        Dim lng横印刷頁数 As Integer = 0
        Dim lng縦印刷Y軸 As Integer
        Dim lng縦印刷頁数 As Integer = 0

        lng横印刷X軸 = 0  '印刷の横頁位置
        lng縦印刷Y軸 = 0    '印刷の縦頁位置

        If p表タイトル.Trim <> "" Then _tableTitle = p表タイトル

        ' The counter is the only state that links the calls, so a run must start with _pageNo = 0
        ' for preparation to happen.
        _pageNo += 1         '印刷頁番号
        '1ページ目
        If _pageNo = 1 Then
            ' Preparation reads e.Graphics and e.MarginBounds, so it can only run inside a
            ' PrintPage event.
            Call _印刷準備(e)
        End If

        lng横印刷頁数 = _pagesH
        lng縦印刷頁数 = _pagesV
        lng横印刷X軸 = (_pageNo - 1) Mod lng横印刷頁数
        lng縦印刷Y軸 = (_pageNo - 1) \ lng横印刷頁数

        Call データー_印刷(e, lng縦印刷Y軸, lng横印刷X軸, _pagesV, _tableTitle)

        '頁数分繰り返す
        If _pageNo >= lng縦印刷頁数 * lng横印刷頁数 Then
            ' Resetting the counter lets the same document print again with fresh preparation, for
            ' instance from the preview's print button.
            e.HasMorePages = False
            _pageNo = 0
        Else
            e.HasMorePages = True
        End If

        Return 1

    End Function
#End Region

#Region "印刷設定 － Set value "
    ''' <summary>
    ''' Reads every print setting from the Print section under the assembly name. The defaults are
    ''' A4, landscape, 30 characters, font size 10, 0 decimals, row height 14 and margins
    ''' 32/28/32/28. Only fields change; SetPaperSize and SetLandscape must run before the document
    ''' reflects them.
    ''' </summary>
    Private Sub LoadPrintConfig()
        Dim strAppName As String = My.Application.Info.AssemblyName

        _paperIndex = _AtReg.AtRegistryRead(strAppName, cRegPrint, "用紙サイズ", c用紙A4)
        _landscape = _AtReg.AtRegistryRead(strAppName, cRegPrint, "用紙方向横", True)
        _maxColChars = _AtReg.AtRegistryRead(strAppName, cRegPrint, "最大列文字数", 30)
        _dataFontSize = _AtReg.AtRegistryRead(strAppName, cRegPrint, "FontSizeData", 10)
        _decimalPlaces = _AtReg.AtRegistryRead(strAppName, cRegPrint, "少数桁数", 0)
        _rowHeight = _AtReg.AtRegistryRead(strAppName, cRegPrint, "行高さ", 14)
        _rowGapTop = _AtReg.AtRegistryRead(strAppName, cRegPrint, "上行隙間", cRowGapTopDefault)
        _rowGapBottom = _AtReg.AtRegistryRead(strAppName, cRegPrint, "下行隙間", cRowGapBottomDefault)
        _marginLeft = _AtReg.AtRegistryRead(strAppName, cRegPrint, "Margin紙Area左横", 32)
        _marginRight = _AtReg.AtRegistryRead(strAppName, cRegPrint, "Margin紙Area右横", 28)
        _marginTop = _AtReg.AtRegistryRead(strAppName, cRegPrint, "Margin紙Area上縦", 32)
        _marginBottom = _AtReg.AtRegistryRead(strAppName, cRegPrint, "Margin紙Area下縦", 28)

    End Sub
    ''' <summary>
    ''' The key names must match LoadPrintConfig exactly, or saved values are read back as defaults.
    ''' </summary>
    Private Sub SavePrintConfig()
        Dim strAppName As String = My.Application.Info.AssemblyName
        Dim intRtn As Integer = 0

        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "用紙サイズ", _paperIndex)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "用紙方向横", _landscape)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "最大列文字数", _maxColChars)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "FontSizeData", _dataFontSize)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "少数桁数", _decimalPlaces)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "行高さ", _rowHeight)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "上行隙間", _rowGapTop)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "下行隙間", _rowGapBottom)

        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "Margin紙Area左横", _marginLeft)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "Margin紙Area右横", _marginRight)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "Margin紙Area上縦", _marginTop)
        intRtn = _AtReg.AtRegistrySet(strAppName, cRegPrint, "Margin紙Area下縦", _marginBottom)

    End Sub

    ''' <summary>
    ''' Resets every column to a left-aligned S column with no title, width, page, sum or total, and
    ''' with decimals taken from _decimalPlaces.
    ''' </summary>
    Private Sub _ColAlignDataTypeSumFgクリア(ByRef p列情報() As 表列Type)
        Dim lngL As Integer = 0
        For lngL = 0 To p列情報.Length - 1 Step 1
            _ColAlignDataTypeクリア(p列情報(lngL))
        Next

    End Sub
    Private Sub _ColAlignDataTypeクリア(ByRef p列情報 As 表列Type)
        p列情報.列タイトル = ""
        p列情報.列最大文字数 = 0
        p列情報.列印刷文字数 = 0
        p列情報.ColAlign = cColAlign_Left
        p列情報.PgNo = 0
        p列情報.印刷開始位置 = 0
        p列情報.印刷終了位置 = 0

        p列情報.DataType = cTypeS
        p列情報.SumFG = 0
        p列情報.少数桁数 = _decimalPlaces   '小数桁数
        p列情報.合計 = 0
        p列情報.Str合計 = ""

    End Sub

    ''' <summary>
    ''' Builds the string that _PaperSettingsSet reads, ending with a comma, for example
    ''' '用紙=A4,用紙方向=横,FontSize=10,少数桁数=0,行高=8,列最大文字数=30,上=8,下=7,左=8,右=7,'. Row height and margins
    ''' are divided by 4 with CInt rounding.
    ''' </summary>
    Private Function PaperSettingsGet() As String
        Dim strFmVal As String = ""
        Dim strVal As String = ""

        ''用紙
        Select Case _paperIndex
            Case c用紙A5
                strVal = "A5"
            Case c用紙A4
                strVal = "A4"
            Case c用紙A3
                strVal = "A3"
            Case c用紙B5
                strVal = "B5"
            Case c用紙B4
                strVal = "B4"
            Case c用紙B3
                strVal = "B3"
            Case Else
                strVal = "A4"
        End Select
        strFmVal += "用紙=" & strVal & ","
        ''用紙方向
        If _landscape = True Then
            strFmVal += "用紙方向=横,"
        Else
            strFmVal += "用紙方向=縦,"
        End If
        ''文字フォントサイズ
        strFmVal += "FontSize=" & _dataFontSize.ToString & ","
        ''小数点以下桁数
        strFmVal += "少数桁数=" & _decimalPlaces.ToString & ","
        ''行高さ
        strFmVal += "行高=" & CInt(_rowHeight / 4).ToString & ","
        ''列幅文字数
        strFmVal += "列最大文字数=" & _maxColChars.ToString & ","
        ''用紙余白 上下左右
        strFmVal += "上=" & CInt(_marginTop / 4).ToString & ","
        strFmVal += "下=" & CInt(_marginBottom / 4).ToString & ","
        strFmVal += "左=" & CInt(_marginLeft / 4).ToString & ","
        strFmVal += "右=" & CInt(_marginRight / 4).ToString & ","
        Return strFmVal
    End Function

    ''' <summary>
    ''' Applies each comma-separated item in turn, so later items win; an empty string changes
    ''' nothing.
    ''' </summary>
    Private Sub _PaperSettingsSet(ByRef p用紙設定 As String)
        If p用紙設定.Trim = "" Then Exit Sub
        Dim StrCrs() As String = Split(p用紙設定, ",")
        For lngR As Integer = 0 To StrCrs.Length - 1
            _PaperSettingKeySet(StrCrs(lngR))

        Next
    End Sub

    ''' <summary>
    ''' The item is upper-cased before matching, so 'FontSize' matches FONTSIZE and paper names
    ''' match in any case. Items that do not split into exactly two parts on '=' are ignored, which
    ''' drops the empty item after a trailing comma. 行高 and the four margin keys take the exposed
    ''' value and multiply it by 4; 行高さ takes the internal value as it is. Unknown keys are ignored.
    ''' </summary>
    Private Sub _PaperSettingKeySet(ByVal p設定 As String)
        Dim Strs() As String
        Dim StrKey As String
        Dim Str設定 As String
        p設定 = p設定.ToUpper
        Strs = Split(p設定, "=")
        If Strs.Length = 2 Then
            StrKey = Strs(0).Trim
            ''用紙
            If StrKey = "用紙" Then
                Str設定 = Strs(1).Trim
                If Str設定 = "A5" Then
                    _paperIndex = c用紙A5
                ElseIf Str設定 = "A4" Then
                    _paperIndex = c用紙A4
                ElseIf Str設定 = "A3" Then
                    _paperIndex = c用紙A3
                ElseIf Str設定 = "B5" Then
                    _paperIndex = c用紙B5
                ElseIf Str設定 = "B4" Then
                    _paperIndex = c用紙B4
                ElseIf Str設定 = "B3" Then
                    _paperIndex = c用紙B3
                Else
                    _paperIndex = c用紙A4
                End If
                Call SetPaperSize()

            ElseIf StrKey = "用紙方向" Then
                ' Any orientation other than 横 means portrait.
                If Strs(1).Trim = "横" Then
                    _landscape = True
                Else
                    _landscape = False
                End If
                Call SetLandscape()

                ''文字フォントサイズ
            ElseIf StrKey = "FONTSIZE" Then
                _dataFontSize = _AtCom.atCInt(Strs(1))
                ''小数点以下桁数
            ElseIf StrKey = "少数桁数" Then
                _decimalPlaces = _AtCom.atCInt(Strs(1))
                ''行高さ
            ElseIf StrKey = "行高" Then
                _rowHeight = _AtCom.atCInt(Strs(1)) * 4
            ElseIf StrKey = "行高さ" Then
                _rowHeight = _AtCom.atCInt(Strs(1))
                ''列幅文字数
            ElseIf StrKey = "列最大文字数" Then
                _maxColChars = _AtCom.atCInt(Strs(1))
                ''用紙余白 上下左右
            ElseIf StrKey = "上" Then
                _marginTop = _AtCom.atCInt(Strs(1)) * 4
            ElseIf StrKey = "下" Then
                _marginBottom = _AtCom.atCInt(Strs(1)) * 4
            ElseIf StrKey = "左" Then
                _marginLeft = _AtCom.atCInt(Strs(1)) * 4
            ElseIf StrKey = "右" Then
                _marginRight = _AtCom.atCInt(Strs(1)) * 4
            End If

        End If
    End Sub
    ''' <summary>
    ''' Chooses the printer paper whose PaperName equals the selected name. If the printer has none,
    ''' the selection falls back to A4 and the search runs again; if A4 is also missing, the
    ''' document keeps its previous paper while _paperIndex now says A4.
    ''' </summary>
    Private Sub SetPaperSize()
        Dim blnP As Boolean = False
        For Each _PaperSize As System.Drawing.Printing.PaperSize In _printDocument.PrinterSettings.PaperSizes
            If _PaperSize.PaperName = _paperNames(_paperIndex) Then
                _printDocument.DefaultPageSettings.PaperSize = _PaperSize
                blnP = True
                Exit For
            End If
        Next
        If blnP = False Then
            _paperIndex = c用紙A4 '＊orB4の場合の対応
            For Each _PaperSize As System.Drawing.Printing.PaperSize In _printDocument.PrinterSettings.PaperSizes
                If _PaperSize.PaperName = _paperNames(_paperIndex) Then
                    _printDocument.DefaultPageSettings.PaperSize = _PaperSize
                    blnP = True
                    Exit Sub
                End If
            Next

        End If
    End Sub
    ''' <summary>
    ''' Called by the constructors, Preview and the orientation setters, so the document follows
    ''' _landscape before each run.
    ''' </summary>
    Private Sub SetLandscape()
        _printDocument.DefaultPageSettings.Landscape = _landscape   '* PreviewDialogの印刷ボタンを使う場合時は横用プリンタードライバーに変更できない
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds _cols with one column per title and starts the row list over. _rowLast returns to
    ''' -1, and each following _DataSet call shrinks _rows to the new count. Line breaks and tabs in
    ''' a title become spaces, and the title's length is the column's starting width. _sumRow is not
    ''' cleared here; 印刷初期化 clears it.
    ''' </summary>
    Private Sub _ColTitles解析(ByRef pStrs() As String)
        Dim lngL As Integer = 0
        Dim perStr As String = ""
        _rowLast = -1
        _sumRowAdded = False
        ReDim _cols(pStrs.Length - 1)
        Call _ColAlignDataTypeSumFgクリア(_cols)
        For lngL = 0 To pStrs.Length - 1
            perStr = pStrs(lngL).Trim
            perStr = _AtCom.atReplaceLS(perStr, vbCrLf, " ")
            perStr = _AtCom.atReplaceLS(perStr, vbTab, " ")
            _cols(lngL).列タイトル = perStr
            _cols(lngL).列最大文字数 = _AtCom.atGetLengthSJis(perStr)
        Next
    End Sub

    ''' <summary>
    ''' Lays the stored _colTitles over columns already built from a data source, by position. Extra
    ''' titles are ignored, columns without a title keep their source name, and nothing happens when
    ''' _colTitles is blank.
    ''' </summary>
    Private Sub _ColTitles解析()
        Dim lngL As Integer = 0
        Dim perStr As String = ""
        If _colTitles.Trim = "" Then Exit Sub
        Dim Strs() As String = _CSVStr分解(_colTitles)
        For lngL = 0 To _cols.Length - 1
            If lngL <= Strs.Length - 1 Then
                perStr = Strs(lngL).Trim
                perStr = _AtCom.atReplaceLS(perStr, vbCrLf, " ")
                perStr = _AtCom.atReplaceLS(perStr, vbTab, " ")
                _cols(lngL).列タイトル = perStr
                _cols(lngL).列最大文字数 = _AtCom.atGetLengthSJis(perStr)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Splits the format string on plain commas and applies each 'column/type/sum/decimals' item to
    ''' its 1-based column. For example, '3/C/1/2' makes index 2 a right-aligned number column,
    ''' summed, with two decimals. Items whose column number converts to less than 1 are skipped.
    ''' </summary>
    Private Sub _ColFormat解析(ByVal p列フォーマット As String)
        Dim lngL, lngColCount As Integer
        lngL = 0
        Dim strs() As String
        Dim StrCols() As String = p列フォーマット.Split(","c)
        For lngColCount = 0 To StrCols.Length - 1 Step 1

            If StrCols(lngColCount).Trim <> "" Then
                strs = StrCols(lngColCount).Split("/"c)
                ''一列ずつ処理する
                If strs.Length > 0 Then
                    lngL = _AtCom.atCInt(strs(0)) - 1
                    If lngL >= 0 And lngL < _cols.Length - 1 Then
                        _ColFormatColAlignDataTypeSumFg1列処理(lngL, strs)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the same items again, this time splitting with _CSVStr分解, and turns on _sumRow when
    ''' any column gets sum flag 1. Every loading path runs it, and it is what enables the total
    ''' row.
    ''' </summary>
    Private Sub _ColSum解析()
        Dim lngL, lngColCount As Integer
        lngL = 0
        Dim strs() As String
        If _colFormats.Trim = "" Then Exit Sub
        Dim StrCols() As String = _CSVStr分解(_colFormats)
        For lngColCount = 0 To StrCols.Length - 1 Step 1

            If StrCols(lngColCount).Trim <> "" Then
                strs = StrCols(lngColCount).Split("/"c)
                ''一列ずつ処理する
                If strs.Length > 0 Then
                    lngL = _AtCom.atCInt(strs(0)) - 1
                    If lngL >= 0 And lngL <= _cols.Length - 1 Then
                        _ColFormatColAlignDataTypeSumFg1列処理(lngL, strs)
                        If _cols(lngL).SumFG = 1 Then _sumRow = True ''集計フラグがあれば集計ラインも印刷
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Sets type, alignment and decimals from one code per column, by position. H and S give left
    ''' text, T right text, D a left date column, and C a right number with _decimalPlaces. Any
    ''' other code, including the L, R and B codes from _GetDTColFormat, gives left text. The sum
    ''' flag is not touched.
    ''' </summary>
    Private Sub _ColFormatColAlignDataTypeSumFg(ByRef p配列() As String)
        Dim lngL As Integer = 0
        Dim strListsプロパティ As String = ""
        If p配列.Length < 1 Then Exit Sub
        For lngL = 0 To p配列.Length - 1
            If lngL <= _cols.Length - 1 Then
                strListsプロパティ = p配列(lngL)
                Select Case strListsプロパティ
                    Case "H"
                        _cols(lngL).ColAlign = cColAlign_Left : _cols(lngL).DataType = cTypeS : _cols(lngL).少数桁数 = 0
                    Case "D"
                        _cols(lngL).ColAlign = cColAlign_Left : _cols(lngL).DataType = cTypeD : _cols(lngL).少数桁数 = 0
                    Case "T"
                        _cols(lngL).ColAlign = cColAlign_Right : _cols(lngL).DataType = cTypeS : _cols(lngL).少数桁数 = 0
                    Case "C"
                        _cols(lngL).ColAlign = cColAlign_Right : _cols(lngL).DataType = cTypeC : _cols(lngL).少数桁数 = _decimalPlaces
                    Case "S"
                        _cols(lngL).ColAlign = cColAlign_Left : _cols(lngL).DataType = cTypeS : _cols(lngL).少数桁数 = 0
                    Case Else
                        _cols(lngL).ColAlign = cColAlign_Left : _cols(lngL).DataType = cTypeS : _cols(lngL).少数桁数 = 0
                End Select
            End If
        Next
    End Sub
    Private Sub _ColFormatColAlignDataTypeSumFg1列処理(ByVal i As Integer, ByRef p列フォーマット() As String)
        Dim lng表列 As Integer = 0
        Dim strDataType As String = ""
        If p列フォーマット.Length > 1 Then
            strDataType = p列フォーマット(1).Trim.ToUpper
            Select Case strDataType
                Case cTypeS, cTypeI, cTypeC, cTypeD, _
                     cTypeB8, cTypeJ8, cTypeB13, cTypeJ13, cTypeB39, cTypeC39, cTypeQR
                    _cols(i).DataType = strDataType
                Case Else
                    _cols(i).DataType = cTypeS
            End Select
            Select Case strDataType
                Case cTypeI, cTypeC
                    '数字の表示は右
                    _cols(i).ColAlign = cColAlign_Right
                Case Else
                    _cols(i).ColAlign = cColAlign_Left
            End Select
        End If
        If p列フォーマット.Length > 2 Then
            '集計フラグ
            lng表列 = _AtCom.atCInt(p列フォーマット(2))
            If lng表列 = 1 Then _cols(i).SumFG = 1 Else _cols(i).SumFG = 0
        End If
        If p列フォーマット.Length > 3 Then
            '少数桁数
            lng表列 = _AtCom.atCInt(p列フォーマット(3))
            If lng表列 >= 0 And lng表列 < 9 Then _cols(i).少数桁数 = lng表列 Else _cols(i).少数桁数 = 0
        End If
    End Sub

    ''' <summary>
    ''' Formats and appends one row. Each field is trimmed, has line breaks and tabs replaced by
    ''' spaces, and is formatted by _SetDateColFormat, which also adds to the column total. A longer
    ''' formatted value widens its column. Fields beyond the column count are dropped, and missing
    ''' fields become empty.
    ''' </summary>
    Private Sub _DataSet(ByRef pRowList() As String)
        Dim lngC As Integer = 0
        Dim strS, strD As String
        Dim intMaxLen As Integer = 0
        strD = ""
        strS = ""
        intMaxLen = 0
        _rowLast = _rowLast + 1
        ReDim Preserve _rows(_rowLast)
        ' The new last entry is a data row, so the next total row must be appended rather than
        ' written over this one.
        _sumRowAdded = False
        strS = ""
        For lngC = 0 To _cols.Length - 1
            If lngC > 0 Then strS += CommonUtilities.c項目区切
            If pRowList.Length > lngC Then
                strD = pRowList(lngC).Trim
                strD = _AtCom.atReplaceLS(strD, vbCrLf, " ")
                strD = _AtCom.atReplaceLS(strD, vbTab, " ")
                ' The column is passed ByRef as an array element, so the total added in
                ' _SetDateColFormat stays in _cols.
                strD = _SetDateColFormat(strD, _cols(lngC)) '保存文字列設定
                strS += strD
                intMaxLen = _AtCom.atGetLengthSJis(strD)
                If intMaxLen > _cols(lngC).列最大文字数 Then
                    _cols(lngC).列最大文字数 = intMaxLen
                End If
            Else
                strS += ""
            End If
        Next
        _rows(_rowLast) = strS

    End Sub

    Private Function _SetDateColFormat(ByVal pS As String, ByRef prtType As 表列Type) As String '数値のフォーマット
        Dim strL, strFmt As String
        Dim intd As Integer
        Dim dblD As Double
        Select Case prtType.DataType
            Case cTypeS '文字列
                Return pS
            Case cTypeI
                intd = _AtCom.atCInt(pS)
                If prtType.SumFG = 1 Then
                    prtType.合計 += intd
                End If
                Return Str(intd).Trim
            Case cTypeC
                If pS.Trim = "" Then Return ""
                dblD = Val(_AtCom.at前数字のみ取り出し(pS))
                If prtType.SumFG = 1 Then
                    prtType.合計 += dblD
                End If
                If prtType.少数桁数 <= 0 Then
                    strFmt = "#,##0"
                Else
                    strL = ""
                    ' PadLeft on an empty string gives that many zeros, so 3 decimals give
                    ' '#,##0.000'.
                    strL = strL.PadLeft(prtType.少数桁数, "0"c)
                    strFmt = "#,##0." & strL
                End If
                Return String.Format("{0:" & strFmt & "}", dblD)
            Case cTypeD
                If pS.Trim = "" Then Return ""
                intd = _AtCom.atCInt(pS)
                Return String.Format("{0:####/##/##}", intd)
        End Select
        Return pS
    End Function

    Private Sub _DataSet集計行()
        Dim lngC As Integer = 0
        Dim strd, strDD, strFmt As String
        Dim dblD As Double
        Dim intMaxLen As Integer = 0
        strDD = ""
        If _sumRow = False Then Exit Sub
        For lngC = 0 To _cols.Length - 1
            If lngC > 0 Then strDD += CommonUtilities.c項目区切
            If _cols(lngC).SumFG = 1 Then
                Select Case _cols(lngC).DataType
                    Case cTypeI
                        ' '#0' prints the Double total rounded to a whole number.
                        strd = String.Format("{0:#0}", _cols(lngC).合計)
                        _cols(lngC).Str合計 = strd
                        intMaxLen = _AtCom.atGetLengthSJis(strd)
                        If intMaxLen > _cols(lngC).列最大文字数 Then
                            _cols(lngC).列最大文字数 = intMaxLen
                        End If
                    Case cTypeC
                        dblD = _cols(lngC).合計
                        If _cols(lngC).少数桁数 <= 0 Then
                            strFmt = "#,##0"
                        Else
                            strd = ""
                            strd = strd.PadLeft(_cols(lngC).少数桁数, "0"c)
                            strFmt = "#,##0." & strd
                        End If
                        strd = String.Format("{0:" & strFmt & "}", _cols(lngC).合計)
                        _cols(lngC).Str合計 = strd
                        intMaxLen = _AtCom.atGetLengthSJis(strd)
                        If intMaxLen > _cols(lngC).列最大文字数 Then
                            _cols(lngC).列最大文字数 = intMaxLen
                        End If
                End Select
            Else
                _cols(lngC).Str合計 = ""
            End If
            strDD += _cols(lngC).Str合計
        Next
        ' A total row added by an earlier print run of the same rows is replaced, not repeated.
        If _sumRowAdded Then _rowLast -= 1
        _sumRowAdded = True
        _rowLast = _rowLast + 1
        ReDim Preserve _rows(_rowLast)
        _rows(_rowLast) = strDD

    End Sub

    ''' <summary>
    ''' Splits one line into fields. CSV types 0, 1 and 2 go straight to atCSV分解. Otherwise, a line
    ''' that starts with a double quote is split in double-quote mode, any other line in comma mode,
    ''' and each field then passes through atTrimDC. The line is trimmed first, so leading spaces do
    ''' not hide a quote.
    ''' </summary>
    Private Function _CSVStr分解(ByVal p文字列 As String, Optional ByVal pCSVType As Integer = -1) As String()
        Dim Strs() As String = New String(-1) {}
        Dim lngR As Integer = 0
        'CSVType 0,1,2,-1
        p文字列 = p文字列.Trim
        If pCSVType = cCSVTypeカンマ Or pCSVType = cCSVTypeダブル Or pCSVType = cCSVTypeシングル Then
            lngR = _AtCom.atCSV分解(p文字列, Strs, pCSVType, 0, ",")
        Else
            If p文字列 <> "" AndAlso p文字列.Substring(0, 1) = """" Then
                lngR = _AtCom.atCSV分解(p文字列, Strs, cCSVTypeダブル, 0, ",")
            Else
                lngR = _AtCom.atCSV分解(p文字列, Strs, cCSVTypeカンマ, 0, ",")
            End If
            For lngI As Integer = 0 To Strs.Length - 1
                Strs(lngI) = _AtCom.atTrimDC(Strs(lngI))
            Next
        End If
        Return Strs
    End Function

#Region "印刷  Open"
    Private Function _印刷準備(ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer
        ' The order matters. The total row is appended first so that it counts in _pagesV, and so
        ' that its formatted totals can widen 列最大文字数 before column widths are fixed.
        ' _GetPaperSizeAreaPrintArea then sets the fonts, the area and the row gaps that both page
        ' counts read.
        _DataSet集計行()
        _GetPaperSizeAreaPrintArea(e)
        ' _Decision横頁列割付 returns the index of the last page, so one is added: a return of 1 means
        ' two horizontal pages.
        _pagesH = _Decision横頁列割付(_areaLeft, _areaWidth, _fontHalfHeight) + 1
        _rowsPerPage = _Decision縦頁行数確定(_areaTop, _areaHeight, _headerBottom, _fontHeight, _rowGapTop, _rowGapBottom)
        ' Rows per page divide the row count, rounding up: 45 rows at 19 per page give 3 vertical
        ' pages, and 38 rows give 2.
        If _rows.Length Mod _rowsPerPage = 0 Then _pagesV = _rows.Length \ _rowsPerPage Else _pagesV = _rows.Length \ _rowsPerPage + 1
        Return 1

    End Function

    ''' <summary>
    ''' Rebuilds the four fonts (disposing the old ones) and resets the dash styles. Then it works
    ''' out the printable area, the font height and the row gaps from the page in e.
    ''' </summary>
    Private Sub _GetPaperSizeAreaPrintArea(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim lngW, lngH As Integer 'px幅&高さ
        lngW = 0
        lngH = 0

        If _titleFont Is Nothing = False Then _titleFont.Dispose()
        _titleFont = New Font(_fontNames(_fontIndex), _titleFontSize, FontStyle.Bold)

        If _headerFont Is Nothing = False Then _headerFont.Dispose()
        _headerFont = New Font(_fontNames(_fontIndex), _headerFontSize, FontStyle.Regular)

        If _smallFont Is Nothing = False Then _smallFont.Dispose()
        _smallFont = New Font(_fontNames(_fontIndex), _smallFontSize, FontStyle.Regular)

        If _dataFont Is Nothing = False Then _dataFont.Dispose()
        _dataFont = New Font(_fontNames(_fontIndex), _dataFontSize, FontStyle.Regular)

        _penThick.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        _penThin.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        _penDot.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        '横幅
        _hardMarginX = CInt(_printDocument.DefaultPageSettings.HardMarginX)
        _hardMarginY = CInt(_printDocument.DefaultPageSettings.HardMarginY)
        ' The full page size is rebuilt as the margin box plus twice its offset: a box 969 wide at
        ' X 100 gives 1169.
        lngW = e.MarginBounds.Width + e.MarginBounds.X * 2
        lngH = e.MarginBounds.Height + e.MarginBounds.Y * 2
        ' Each side's offset is its margin less cMarginAdjust, but never below cMarginAdjust.
        If _marginLeft > cMarginAdjust Then _areaLeft = _marginLeft - cMarginAdjust Else _areaLeft = cMarginAdjust
        If _marginRight > cMarginAdjust Then _areaRight = _marginRight - cMarginAdjust Else _areaRight = cMarginAdjust
        If _marginTop > cMarginAdjust Then _areaTop = _marginTop - cMarginAdjust Else _areaTop = cMarginAdjust
        If _marginBottom > cMarginAdjust Then _areaBottom = _marginBottom - cMarginAdjust Else _areaBottom = cMarginAdjust
        '印刷可能な横幅
        _areaWidth = lngW - (_areaLeft + _areaRight) - (_hardMarginX * 2)
        _areaHeight = lngH - (_areaTop + _areaBottom) - (_hardMarginY * 2)
        ''フォントの高さ
        _fontHeight = CInt(_dataFont.GetHeight(e.Graphics))
        _fontHalfHeight = CInt(_fontHeight / 2)  'フォント高さの半分
        '行高さ判定
        If _rowHeight < _fontHeight + _rowGapTop Then
            _rowHeight = _fontHeight + _rowGapTop
            _rowGapBottom = 0
        Else
            _rowGapBottom = _rowHeight - (_fontHeight + _rowGapTop)
        End If

        '列タイトル行の下端位置
        _headerBottom = cHeaderHeight + _rowGapTop + _rowGapBottom

    End Sub

    ''' <summary>
    ''' Fixes each column's print width and assigns columns to horizontal pages, then returns the
    ''' last page index. Widths are counted in character units, each pHighCC (half the font height)
    ''' wide. JAN and QR columns get minimum widths, and Code39 columns get 1.5 times their data
    ''' plus 6, so 10 characters give 21. Plain columns are capped at _maxColChars.
    ''' </summary>
    Private Function _Decision横頁列割付(ByVal pleft As Integer, ByVal pWidth As Integer, ByVal pHighCC As Integer) As Integer
        Dim lngPage As Integer
        Dim lngX As Integer = 0
        lngPage = 0
        Dim lngW As Integer
        Dim lngColInPage As Integer = 0
        lngW = 0
        Dim lngR, lngC As Integer

        For lngR = 0 To _cols.Length - 1
            '印刷用列幅（文字数）の決定
            Dim printFG As String = _cols(lngR).DataType
            If printFG = cTypeB8 Or printFG = cTypeJ8 Then
                If _cols(lngR).列最大文字数 < cBar8Chars Then
                    _cols(lngR).列印刷文字数 = cBar8Chars
                Else
                    _cols(lngR).列印刷文字数 = _cols(lngR).列最大文字数
                End If
            ElseIf printFG = cTypeB13 Or printFG = cTypeJ13 Then
                If _cols(lngR).列最大文字数 < cBar13Chars Then
                    _cols(lngR).列印刷文字数 = cBar13Chars
                Else
                    _cols(lngR).列印刷文字数 = _cols(lngR).列最大文字数
                End If
            ElseIf printFG = cTypeB39 Or printFG = cTypeC39 Then
                _cols(lngR).列印刷文字数 = CInt(_cols(lngR).列最大文字数 * 1.5 + 6)   'Print Space
            ElseIf printFG = cTypeQR Then
                If _cols(lngR).列最大文字数 < cQRChars Then
                    _cols(lngR).列印刷文字数 = cQRChars
                Else
                    _cols(lngR).列印刷文字数 = _cols(lngR).列最大文字数
                End If
            ElseIf _cols(lngR).列最大文字数 > _maxColChars Then
                _cols(lngR).列印刷文字数 = _maxColChars   '印刷文字数最大値
            Else
                _cols(lngR).列印刷文字数 = _cols(lngR).列最大文字数
            End If
        Next
        ' The row-number column repeats on every horizontal page. Its width is the digit count of
        ' the row total, at least 2, so 1234 rows give 4 characters.
        _rowNoChars = _rows.Length.ToString.Length
        If _rowNoChars < 2 Then _rowNoChars = 2
        '印刷用指定行NoColの開始位置
        _rowNoLeft = pleft
        'Col幅(1行分の文字数)
        _rowNoRight = _rowNoLeft + pHighCC * _rowNoChars + 4

        ' Columns start to the right of the row-number column, whose right edge is left +
        ' half-height × digits + 4; for example, 28 + 7 × 4 + 4 = 60.
        lngX = _rowNoRight
        lngPage = 0
        lngColInPage = -1
        For lngC = 0 To _cols.Length - 1
            lngColInPage += 1
            ' Width is half-height × characters + 6 + _GetColExtraWidth: with half-height 7, font
            ' 14 and 10 characters, 70 + 6 + 2 = 78.
            lngW = pHighCC * _cols(lngC).列印刷文字数 + 6 + _GetColExtraWidth(_fontHeight, _cols(lngC).列印刷文字数)
            ' The right limit is _areaLeft + _areaWidth. A column that would cross it moves to the
            ' next horizontal page.
            If lngX + lngW > pleft + pWidth Then
                '次の横頁へ
                lngPage += 1
                lngColInPage = 0
                ' A new page restarts after the row-number column, and the moved column is placed
                ' there even when it is wider than the area.
                lngX = _rowNoRight
            End If
            _cols(lngC).印刷開始位置 = lngX
            lngX += lngW
            _cols(lngC).印刷終了位置 = lngX
            _cols(lngC).PgNo = lngPage
        Next
        Return lngPage

    End Function

    ''' <summary>
    ''' Rounds font height × characters × cBarWidthRate with CInt.
    ''' </summary>
    Private Function _GetColExtraWidth(ByVal pFontHeight As Integer, ByVal pChars As Integer) As Integer
        Dim sngW As Single = (pFontHeight * pChars) * cBarWidthRate
        Return CInt(sngW)
    End Function

    ''' <summary>
    ''' Receives _areaTop, _areaHeight, _headerBottom, _fontHeight and the two row gaps from _印刷準備.
    ''' </summary>
    Private Function _Decision縦頁行数確定(ByVal pTop As Integer, ByVal pHeight As Integer, ByVal ROWHigh印刷幅 As Integer, ByVal pHigh文字基本幅 As Integer, ByVal pROW間隙 As Integer, ByVal pROW2行印刷時必要空き As Integer) As Integer
        Dim lngdrow As Integer
        ' This is the same pitch as the rows drawn in _印刷_明細. After _GetPaperSizeAreaPrintArea,
        ' font height plus both gaps always equals _rowHeight.
        Dim lngRowHeight As Integer = pHigh文字基本幅 + pROW間隙 + pROW2行印刷時必要空き
        lngdrow = 0
        ' The limit is _areaTop + _areaHeight. The loop stops at the first count n whose rows
        ' reach the limit and returns n - 1, the largest count that ends before it. Example:
        ' header bottom 109, pitch 32, limit 728 gives n = 20 (749), so 19 rows. The result is 0
        ' when not even one row fits, and -1 when the header alone reaches the limit.
        Do While pTop + pHeight > ROWHigh印刷幅 + lngRowHeight * lngdrow
            lngdrow += 1
        Loop
        Return lngdrow - 1
    End Function

    ''' <summary>
    ''' Draws one page: the header for horizontal page p印刷開始列, then the rows of vertical page
    ''' p印刷開始行.
    ''' </summary>
    Private Function データー_印刷(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal p印刷開始行 As Integer, _
                                ByVal p印刷開始列 As Integer, _
                                ByVal pY軸頁数 As Integer, _
                                Optional ByVal p見出し As String = "") As Integer
        Call _印刷_見出し(e, p印刷開始行, p印刷開始列, pY軸頁数, p見出し)
        Call _印刷_明細(e, p印刷開始行, p印刷開始列)
        Return 1
    End Function

    ''' <summary>
    ''' Draws the title band centred on the page, the page label and date at the top right, and the
    ''' column title row for the columns of this horizontal page. Returns -1 without drawing column
    ''' titles when no column belongs to the page.
    ''' </summary>
    Private Function _印刷_見出し(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal p頁行 As Integer, _
                                ByVal p頁列 As Integer, _
                                ByVal pY軸頁数 As Integer, _
                                Optional ByVal p見出し As String = "") As Integer
        Dim intX As Integer
        Dim strPage As String
        Dim intPageWidth, intTitleWidth As Integer
        Dim intTitleTop As Integer = 0
        Dim intPageTextWidth As Integer
        Dim intHeadBottom, intHeadTop, intColWidth, intColTextWidth As Integer
        Dim strDate As String
        Dim intEndCol, intStartCol, intCol As Integer
        intPageWidth = _areaWidth + (_areaLeft + _areaRight)
        intX = 0
        ' The label gives the vertical page, the horizontal page in brackets, then the vertical
        ' total: p頁行 = 1, p頁列 = 0 and 3 vertical pages give 'Pg.2(1)/3'.
        strPage = "Pg." & (p頁行 + 1).ToString & "(" & (p頁列 + 1).ToString & ")/" & pY軸頁数.ToString
        intColTextWidth = 0
        intColWidth = 0
        strDate = _AtCom.atCnvStrDate(_AtCom.GetNowDateInt(), True)
        If p見出し <> "" Then
            _tableTitle = p見出し
        End If
        '表タイトル
        intTitleTop = _areaTop + 12
        intTitleWidth = CInt(e.Graphics.MeasureString(_tableTitle, _titleFont).Width)
        ' Centred on the full page width (area plus side offsets), then moved left by the hard
        ' margin.
        intX = CInt(intPageWidth / 2 - intTitleWidth / 2 - _hardMarginX)
        ' The band spans the whole page width and the title's height, plus the top gap above and
        ' below.
        e.Graphics.FillRectangle(_fillBrush, 0, intTitleTop - _rowGapTop, intPageWidth, _titleFont.GetHeight(e.Graphics) + _rowGapTop * 2)
        e.Graphics.DrawString(_tableTitle, _titleFont, Brushes.Black, intX, intTitleTop)
        '頁番号と印刷日付
        intPageTextWidth = CInt(e.Graphics.MeasureString(strPage, _smallFont).Width)
        ' The page label ends at the area's right edge; the date starts a fixed 80 units left of
        ' the label.
        intX = _areaWidth + _areaLeft - _hardMarginX - intPageTextWidth
        e.Graphics.DrawString(strPage, _smallFont, Brushes.Black, intX, _areaTop)
        If _printDateFg Then
            e.Graphics.DrawString(strDate, _smallFont, Brushes.Black, intX - 80, _areaTop)
        End If
        intHeadTop = 0
        intHeadBottom = 0
        intStartCol = 0
        intEndCol = 0
        Call _GetPageColRange(p頁列, intStartCol, intEndCol)
        If intStartCol < 0 Then Return -1
        '列タイトル
        intHeadBottom = _headerBottom
        ' The title row is one row pitch tall and ends at _headerBottom.
        intHeadTop = intHeadBottom - _fontHeight - _rowGapTop - _rowGapBottom
        ' The band runs from the row-number column to the last column on this page.
        e.Graphics.FillRectangle(_fillBrush, _rowNoLeft, intHeadTop, _cols(intEndCol).印刷終了位置 - _rowNoLeft, intHeadBottom - intHeadTop)
        e.Graphics.DrawString("No", _dataFont, Brushes.Black, _rowNoLeft, intHeadBottom - _fontHeight - _rowGapBottom)
        e.Graphics.DrawLine(_penThick, _rowNoLeft, intHeadTop, _rowNoLeft, intHeadBottom)
        e.Graphics.DrawLine(_penThin, _rowNoRight, intHeadTop, _rowNoRight, intHeadBottom)
        For intCol = intStartCol To intEndCol
            intColTextWidth = CInt(e.Graphics.MeasureString(_cols(intCol).列タイトル, _dataFont).Width)
            intColWidth = _cols(intCol).印刷終了位置 - _cols(intCol).印刷開始位置
            ' Each title is centred in its column using the measured text width.
            e.Graphics.DrawString(_cols(intCol).列タイトル, _dataFont, Brushes.Black, CSng(_cols(intCol).印刷開始位置 + (intColWidth - intColTextWidth) / 2), intHeadBottom - _fontHeight - _rowGapBottom)
            e.Graphics.DrawLine(_penThin, _cols(intCol).印刷開始位置, intHeadTop, _cols(intCol).印刷開始位置, intHeadBottom)
            e.Graphics.DrawLine(_penThin, _cols(intCol).印刷終了位置, intHeadTop, _cols(intCol).印刷終了位置, intHeadBottom)
        Next
        e.Graphics.DrawLine(_penThick, _cols(intEndCol).印刷終了位置, intHeadTop, _cols(intEndCol).印刷終了位置, intHeadBottom)
        e.Graphics.DrawLine(_penThick, _rowNoLeft, intHeadTop, _cols(intEndCol).印刷終了位置, intHeadTop)
        e.Graphics.DrawLine(_penThin, _rowNoLeft, intHeadBottom, _cols(intEndCol).印刷終了位置, intHeadBottom)
        Return 1
    End Function

    ''' <summary>
    ''' Draws the rows of vertical page p頁行 for the columns of horizontal page p頁列. With 19 rows per
    ''' page and 45 rows, page index 2 covers rows 38 to 44. Each row gets its number, its cells,
    ''' its borders and a dotted bottom line; when there is a total row, it is the last entry of
    ''' _rows.
    ''' </summary>
    Private Function _印刷_明細(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal p頁行 As Integer, _
                                ByVal p頁列 As Integer) As Integer
        ' One barcode drawer serves the page and is set up again for each cell.
        Dim barcode As New DotNetBarcode
        Dim strCols() As String
        Dim intLine As Integer
        Dim strRowNo As String
        Dim intRowBottom, intRowTop, intEndCol, intEndRow As Integer
        Dim intStartCol As Integer
        Dim intStartRow As Integer = 0
        Dim intRow, intCol As Integer
        intEndRow = 0
        intStartCol = 0
        intEndCol = 0
        intRowTop = 0
        intRowBottom = 0
        intLine = 0
        strRowNo = ""
        strCols = New String(-1) {}
        intStartRow = _rowsPerPage * p頁行
        intEndRow = intStartRow + _rowsPerPage - 1
        ' The last vertical page may hold fewer rows, so the end is clipped to the last entry.
        If intEndRow > _rows.Length - 1 Then
            intEndRow = _rows.Length - 1
        End If
        Call _GetPageColRange(p頁列, intStartCol, intEndCol)
        If intStartCol < 0 Then Return -1
        intLine = 0
        For intRow = intStartRow To intEndRow
            intLine += 1
            ' Rows stack down from _headerBottom at the full pitch, counted from the page's first
            ' row.
            intRowTop = _headerBottom + (_fontHeight + _rowGapTop + _rowGapBottom) * (intLine - 1)
            intRowBottom = intRowTop + (_fontHeight + _rowGapTop + _rowGapBottom)
            ' Every second line on the page is shaded with _fillBrush.
            If intLine Mod 2 = 0 Then
                e.Graphics.FillRectangle(_fillBrush, _rowNoLeft, intRowTop, _cols(intEndCol).印刷終了位置 - _rowNoLeft, intRowBottom - intRowTop)
            End If
            '行番号または合計行の表示
            If _sumRow And intRow = _rows.Length - 1 Then
                ' The total row's label fits the row-number width: '計' for 2 or 3 characters, '合計'
                ' for wider columns.
                Select Case _rowNoChars
                    Case 1
                        strRowNo = "S"
                    Case 2, 3
                        strRowNo = "計"
                    Case Else
                        strRowNo = "合計"
                End Select
            Else
                ' Right-aligns the number by padding it with spaces and keeping the last
                ' _rowNoChars characters, so row 7 in a 3-wide column prints as '  7'.
                strRowNo = _AtCom.atStrRight("             " & (intRow + 1).ToString, _rowNoChars)
            End If
            e.Graphics.DrawString(strRowNo, _dataFont, Brushes.Black, _rowNoLeft, intRowTop + _rowGapTop)
            e.Graphics.DrawLine(_penThick, _rowNoLeft, intRowTop, _rowNoLeft, intRowBottom)
            ' This splits on the same separator that _DataSet joined with, so each index matches its
            ' column.
            strCols = _AtCom.at項目分解(_rows(intRow), CommonUtilities.c項目区切)
            For intCol = intStartCol To intEndCol
                Select Case _cols(intCol).DataType
                    Case cTypeB8, cTypeJ8, cTypeB13, cTypeJ13, cTypeB39, cTypeC39, cTypeQR
                        ' The total row gets no barcode, so its cell stays blank.
                        If Not (_sumRow And intRow = _rows.Length - 1) Then
                            ' Text is printed under the bars only when rows are taller than 50
                            ' units.
                            If _rowHeight > 50 Then
                                barcode.PrintChar = True
                            Else
                                barcode.PrintChar = False
                            End If
                            barcode.AddChechDigit = True
                            Select Case _cols(intCol).DataType
                                Case cTypeB8, cTypeJ8
                                    barcode.Type = DotNetBarcode.Types.Jan8
                                Case cTypeB13, cTypeJ13
                                    barcode.Type = DotNetBarcode.Types.Jan13
                                Case cTypeB39, cTypeC39
                                    barcode.Type = DotNetBarcode.Types.Code39
                                Case cTypeQR
                                    barcode.Type = DotNetBarcode.Types.QRCode
                                Case Else
                                    barcode.Type = DotNetBarcode.Types.Code39
                            End Select
                            ' The bar is inset 6 units on each side and gets the row height less
                            ' 8.
                            barcode.WriteBar(strCols(intCol), CSng(_cols(intCol).印刷開始位置 + 6), CSng(intRowTop + _rowGapTop), CSng(_cols(intCol).印刷終了位置 - _cols(intCol).印刷開始位置 - 12), CSng(_rowHeight - 8), e.Graphics)
                        End If
                    Case Else
                        ' Text cells are cut and padded to the column's print width by _1行内一列内容出力
                        ' and drawn from the column's left edge.
                        e.Graphics.DrawString(_1行内一列内容出力(strCols(intCol), _cols(intCol).列印刷文字数, _cols(intCol).ColAlign), _dataFont, Brushes.Black, _cols(intCol).印刷開始位置, intRowTop + _rowGapTop)
                End Select
                '列の枠線
                If _sumRow And intEndRow = _rows.Length - 1 And intRow = intEndRow Then
                    ' On the page that holds the total row, every cell of that row gets a left
                    ' border, barcode columns included.
                    e.Graphics.DrawLine(_penThin, _cols(intCol).印刷開始位置, intRowTop, _cols(intCol).印刷開始位置, intRowBottom)
                ElseIf _Col枠線を引いてよいかどうかの判定(_cols, intCol, intStartCol) Then
                    ' Otherwise the left border is left out for barcode columns and for the column
                    ' just right of one.
                    e.Graphics.DrawLine(_penThin, _cols(intCol).印刷開始位置, intRowTop, _cols(intCol).印刷開始位置, intRowBottom)
                End If
            Next
            e.Graphics.DrawLine(_penThick, _cols(intEndCol).印刷終了位置, intRowTop, _cols(intEndCol).印刷終了位置, intRowBottom)
            ' A dotted line goes under every row; the last one is drawn over in thick after the
            ' loop.
            e.Graphics.DrawLine(_penDot, _rowNoLeft, intRowBottom, _cols(intEndCol).印刷終了位置, intRowBottom)
        Next
        ' After the loop, intRowTop is the last row's top, so this thick line sets the total row
        ' apart from the data.
        If _sumRow And intEndRow = _rows.Length - 1 Then
            e.Graphics.DrawLine(_penThick, _rowNoLeft, intRowTop, _cols(intEndCol).印刷終了位置, intRowTop)
        End If
        e.Graphics.DrawLine(_penThick, _rowNoLeft, intRowBottom, _cols(intEndCol).印刷終了位置, intRowBottom)
        Return 1
    End Function
#End Region

    ''' <summary>
    ''' Public and ByRef: it upper-cases the column's DataType in place before testing it against
    ''' the seven barcode codes.
    ''' </summary>
    Public Function _IsBarCodeCol(ByRef p表列 As 表列Type) As Boolean
        p表列.DataType = p表列.DataType.ToUpper
        If p表列.DataType = cTypeB8 Or _
            p表列.DataType = cTypeB13 Or _
            p表列.DataType = cTypeB39 Or _
            p表列.DataType = cTypeQR Or _
            p表列.DataType = cTypeJ8 Or _
            p表列.DataType = cTypeJ13 Or _
            p表列.DataType = cTypeC39 Then
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' Returns False for a barcode column, or for a column whose left neighbour on the same page is
    ''' a barcode column, so no border is drawn against a bar.
    ''' </summary>
    Private Function _Col枠線を引いてよいかどうかの判定(ByRef pCols() As 表列Type, ByVal p行 As Integer, ByVal p開始Col As Integer) As Boolean
        If _IsBarCodeCol(pCols(p行)) = True Then
            Return False
        End If
        If p行 > p開始Col Then
            If _IsBarCodeCol(pCols(p行 - 1)) = True Then
                Return False
            End If
        End If
        Return True

    End Function
    ''' <summary>
    ''' Cuts the text to pColDataLen with atCutString, then pads it with spaces counted in the same
    ''' units. For width 8 and '123', right alignment adds five spaces; centre alignment adds CInt(5
    ''' / 2) = 2, because CInt rounds halves to even.
    ''' </summary>
    Private Function _1行内一列内容出力(ByVal pOut As String, ByVal pColDataLen As Integer, ByVal pAlign As Integer) As String
        Dim strL As String = ""
        Dim strRtn As String = ""
        Dim intOutLen As Integer = 0

        strRtn = _AtCom.atCutString(pOut.Trim, pColDataLen, Nothing)
        intOutLen = _AtCom.atGetLengthSJis(strRtn)
        If pAlign = cColAlign_Right Then
            strL = ""
            strL = strL.PadLeft(pColDataLen - intOutLen)
            strRtn = strL & strRtn    ''列幅よりも印刷文字数が小さい場合に不足桁数を空白で埋める
        ElseIf pAlign = cColAlign_Center Then
            strL = ""
            strL = strL.PadLeft(CInt((pColDataLen - intOutLen) / 2))
            strRtn = strL & strRtn    ''列幅よりも印刷文字数が小さい場合に不足桁数を空白で埋める
        End If

        Return strRtn
    End Function

    ''' <summary>
    ''' The start is the first column on the page, and the end is the column just before the first
    ''' column on a later page, or else the last column. This relies on PgNo never decreasing, as
    ''' _Decision横頁列割付 assigns it: with PgNo 0, 0, 1, 1, 2, page 1 gives 2 and 3. The start is -1
    ''' when no column has that page.
    ''' </summary>
    Private Sub _GetPageColRange(ByVal p頁列 As Integer, ByRef p開始列 As Integer, ByRef p終了列 As Integer)
        p開始列 = -1
        For lngC As Integer = 0 To _cols.Length - 1
            If _cols(lngC).PgNo = p頁列 Then
                p開始列 = lngC
                Exit For
            End If
        Next
        p終了列 = _cols.Length - 1
        For lngC As Integer = 0 To _cols.Length - 1
            If _cols(lngC).PgNo > p頁列 Then
                p終了列 = lngC - 1
                Exit For
            End If
        Next
    End Sub

#Region "ODBC OLEDB Excel DataTable "

    ''' <summary>
    ''' Builds columns from the DataTable's column names and lets _colTitles override them by
    ''' position. It then applies the format string, and finally sets type, alignment and decimals
    ''' from each column's .NET type. That last step comes after _ColSum解析, so the .NET type wins
    ''' over the format's type while the sum flag stays. Returns the table's row count.
    ''' </summary>
    Private Function _SetDateFmDT(ByRef p表 As DataTable) As Integer
        Dim StrsColTitle() As String = _GetDTColTitle(p表)      '列タイトル
        Dim StrsColformat() As String = _GetDTColFormat(p表)    '形式
        Call _ColTitles解析(StrsColTitle)
        Call _ColTitles解析()
        Call _ColSum解析()
        Call _ColFormatColAlignDataTypeSumFg(StrsColformat)

        Dim StrData() As String
        For lngr As Integer = 0 To p表.Rows.Count - 1
            StrData = _GetDTLinetoCsv(p表, lngr)
            Call _DataSet(StrData)
        Next
        Return p表.Rows.Count

    End Function

    Private Function _GetDTColTitle(ByRef p表 As DataTable) As String()
        Dim lngC As Integer = 0
        Dim strs(p表.Columns.Count - 1) As String
        For lngC = 0 To p表.Columns.Count - 1
            strs(lngC) = p表.Columns(lngC).ColumnName
        Next
        Return strs
    End Function

    ''' <summary>
    ''' Maps each column's .NET type to a code for _ColFormatColAlignDataTypeSumFg: Decimal to C,
    ''' DateTime to D, text and unlisted types to S, integer types to L, Single and Double to R, and
    ''' Boolean to B.
    ''' </summary>
    Private Function _GetDTColFormat(ByRef p表 As DataTable) As String()
        Dim lngC As Integer = 0
        Dim strs(p表.Columns.Count - 1) As String

        For lngC = 0 To p表.Columns.Count - 1
            Dim Typ As String = p表.Columns(lngC).DataType.ToString
            If Typ = GetType(Byte).ToString Then
                strs(lngC) = "L"
            ElseIf Typ = GetType(Int16).ToString Then
                '数値(整数)
                strs(lngC) = "L"
            ElseIf Typ = GetType(Int32).ToString Then
                '数値(整数)
                strs(lngC) = "L"
            ElseIf Typ = GetType(Int64).ToString Then
                '数値(整数)
                strs(lngC) = "L"
            ElseIf Typ = GetType(Single).ToString Then
                '数値(少数)
                strs(lngC) = "R"
            ElseIf Typ = GetType(Double).ToString Then
                '数値(少数)
                strs(lngC) = "R"
            ElseIf Typ = GetType(Decimal).ToString Then
                strs(lngC) = cTypeC
            ElseIf Typ = GetType(Boolean).ToString Then
                strs(lngC) = "B"
            ElseIf Typ = GetType(DateTime).ToString Then
                '日付
                strs(lngC) = cTypeD
            ElseIf Typ = GetType(Char).ToString Then
                strs(lngC) = cTypeS
            ElseIf Typ = GetType(String).ToString Then
                '文字列
                strs(lngC) = cTypeS
            Else
                strs(lngC) = cTypeS
            End If
        Next

        Return strs
    End Function

    Private Function _GetDTLinetoCsv(ByRef p表 As DataTable, ByVal pNo As Integer) As String()
        Dim strCol As String = ""
        Dim dr As DataRow
        Dim strs(p表.Columns.Count - 1) As String

        For lngC As Integer = 0 To p表.Columns.Count - 1

            dr = p表.Rows(pNo)
            ' DBNull becomes '0' whatever the column type.
            If IsDBNull(dr.Item(lngC)) Then strCol = "0" Else strCol = dr.Item(lngC).ToString
            ' A date goes on as yyyymmdd, the form that a D column prints as yyyy/mm/dd.
            If TypeOf dr.Item(lngC) Is DateTime Then strCol = CDate(dr.Item(lngC)).ToString("yyyyMMdd")
            strs(lngC) = strCol
        Next

        Return strs

    End Function

    ''' <summary>
    ''' Works like the DataTable path, but the guessed types are applied before _ColSum解析, so here
    ''' the format string's types win. Only visible rows are added, while the return value counts
    ''' all rows.
    ''' </summary>
    Private Function _SetDateFmDGV(ByRef pDGV As DataGridView) As Integer
        Dim StrsColTitle() As String = _GetDGVColTitle(pDGV)            '列タイトル
        Dim StrsDataType() As String = _GetDGVColDataType(pDGV)              '形式

        Call _ColTitles解析(StrsColTitle)
        Call _ColTitles解析()
        Call _ColFormatColAlignDataTypeSumFg(StrsDataType)
        Call _ColSum解析()

        Dim StrData() As String
        For lngr As Integer = 0 To pDGV.RowCount - 1
            If pDGV.Rows(lngr).Visible = True Then
                StrData = _GetDGVLinetoCsv(pDGV, lngr)
                Call _DataSet(StrData)
            End If
        Next
        Return pDGV.RowCount
    End Function

    Private Function _GetDGVColTitle(ByRef pDGV As DataGridView) As String()
        Dim lngC As Integer = 0
        Dim strs(pDGV.ColumnCount - 1) As String
        For lngC = 0 To pDGV.ColumnCount - 1
            strs(lngC) = pDGV.Columns(lngC).HeaderText
        Next
        Return strs

    End Function

    Private Function _GetDGVColAlign(ByRef pDGV As DataGridView) As Integer()
        Dim lngC As Integer = 0
        Dim strs(pDGV.ColumnCount - 1) As Integer
        Dim lngA As System.Windows.Forms.DataGridViewContentAlignment

        For lngC = 0 To pDGV.ColumnCount - 1
            lngA = pDGV.Columns(lngC).DefaultCellStyle.Alignment
            If lngA = DataGridViewContentAlignment.BottomLeft OrElse _
                lngA = DataGridViewContentAlignment.MiddleLeft OrElse _
                lngA = DataGridViewContentAlignment.TopLeft Then
                strs(lngC) = cColAlign_Left
            ElseIf lngA = DataGridViewContentAlignment.BottomCenter OrElse _
            lngA = DataGridViewContentAlignment.MiddleCenter OrElse _
            lngA = DataGridViewContentAlignment.TopCenter Then
                strs(lngC) = cColAlign_Center
            ElseIf lngA = DataGridViewContentAlignment.BottomRight OrElse _
            lngA = DataGridViewContentAlignment.MiddleRight OrElse _
            lngA = DataGridViewContentAlignment.TopRight Then
                strs(lngC) = cColAlign_Right
            Else
                strs(lngC) = cColAlign_Left
            End If
        Next
        Return strs

    End Function

    Private Function _GetDGVColDataType(ByRef pDGV As DataGridView) As String()

        Dim strs(pDGV.ColumnCount - 1) As String
        Dim lngC As Integer = 0
        For lngC = 0 To pDGV.ColumnCount - 1
            strs(lngC) = _AtDGVCSVCom.DGCSV_DGV_データ型推定(pDGV, lngC, 100)
        Next
        Return strs

    End Function

    Private Function _GetDGVLinetoCsv(ByRef pDGV As DataGridView, ByVal pNo As Integer) As String()

        Dim strCol As String = ""
        Dim strs(pDGV.ColumnCount - 1) As String
        Dim lngC As Integer = 0
        For lngC = 0 To pDGV.ColumnCount - 1
            ' Empty and DBNull cells become '0'.
            If IsDBNull(pDGV.Item(lngC, pNo).Value) OrElse pDGV.Item(lngC, pNo).Value Is Nothing Then strCol = "0" Else strCol = pDGV.Item(lngC, pNo).Value.ToString
            strs(lngC) = strCol
        Next

        Return strs

    End Function

    ''' <summary>
    ''' Opens a connection from the string, loads through the open-connection overload, then closes
    ''' it. Returns -1 if the open fails, otherwise that overload's result.
    ''' </summary>
    Private Function _SetDateFmODBC(ByVal pCnStr As String, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Dim lngRtn As Integer
        Dim Cn As Data.Odbc.OdbcConnection = Nothing
        lngRtn = _Odbc_Open(Cn, pCnStr)
        If lngRtn < 0 Then Return -1
        lngRtn = _SetDateFmODBC(Cn, pSQL, pBatFg, pStatusBar)
        _Odbc_Close(Cn)
        Return lngRtn

    End Function
    ''' <summary>
    ''' Runs the SQL and hands the command and reader to _SetDateFmData; if the query fails to run,
    ''' it shows a message with the SQL and returns -1.
    ''' </summary>
    Private Function _SetDateFmODBC(ByRef pCn As Data.Odbc.OdbcConnection, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Dim Cmd As Data.Odbc.OdbcCommand
        Dim rs As Data.Odbc.OdbcDataReader
        Dim lngRtn As Integer
        Try

            Cmd = New Data.Odbc.OdbcCommand(pSQL, pCn)     ' 実行するSQLコマンドセット
            rs = Cmd.ExecuteReader()    ' SQLコマンド実行
            lngRtn = _SetDateFmData(Cmd, rs, pSQL, pBatFg, pStatusBar)

        Catch ex As Exception
            MsgBox("ODBCからのデータセットに失敗しました。" & "on _SetDateFmODBC" & vbCrLf & _
                   "SQL文が正しくない可能性があります。" & vbCrLf & _
                   pSQL & vbCrLf & _
                   ex.Message)
            Return -1
        End Try
        Return lngRtn
    End Function
    '
    Private Function _SetDateFmOleDb(ByRef pCn As Data.OleDb.OleDbConnection, ByVal pSQL As String, Optional ByVal pBatFg As Boolean = True, Optional ByRef pStatusBar As Label = Nothing) As Integer
        ' Same as the ODBC overload, for an open OLE DB connection. Neither this nor the ODBC
        ' open-connection overload closes the connection.
        Dim Cmd As Data.OleDb.OleDbCommand
        Dim rs As Data.OleDb.OleDbDataReader
        Dim lngRtn As Integer

        Try

            Cmd = New Data.OleDb.OleDbCommand(pSQL, pCn)     ' 実行するSQLコマンドセット
            rs = Cmd.ExecuteReader()    ' SQLコマンド実行
            lngRtn = _SetDateFmData(Cmd, rs, pSQL, pBatFg, pStatusBar)
        Catch ex As Exception
            MsgBox("ODBCからのデータセットに失敗しました。" & "on _SetDateFmOleDb" & vbCrLf & _
                   "SQL文が正しくない可能性があります。" & vbCrLf & _
                   pSQL & vbCrLf & _
                   ex.Message)
            Return -1
        End Try
        Return lngRtn
    End Function

    ''' <summary>
    ''' Reshapes the connection string with AtSQL_接続文字列整形 and opens it. Returns 1 on success, or -1
    ''' after disposing the connection. When the caller passes pErr, the error text goes there;
    ''' otherwise it appears in a message box.
    ''' </summary>
    Private Function _Odbc_Open(ByRef pCn As Data.Odbc.OdbcConnection, ByVal pCnStr As String, Optional ByRef pErr As String = Nothing) As Integer
        Dim pStr As String
        pStr = _AtCom.AtSQL_接続文字列整形(pCnStr)

        If Not IsNothing(pErr) Then pErr = ""
        Try

            pCn = New Data.Odbc.OdbcConnection(pStr)  ' 接続文字列

            pCn.ConnectionString = pStr     ' ODBCソースの参照
            pCn.Open()
            Return 1
        Catch ex As Exception
            If pCn Is Nothing = False Then pCn.Dispose()
            If IsNothing(pErr) = False Then

                pErr = "DBのオープンに失敗しました。" & "on ODBCx_Open" & vbCrLf & _
                       _AtCom.AtSQL_接続文字列表示整形(pStr) & vbCrLf & _
                       ex.Message
            Else
                MsgBox("DBのオープンに失敗しました。" & "on ODBCx_Open" & vbCrLf & _
                       _AtCom.AtSQL_接続文字列表示整形(pStr) & vbCrLf & _
                       ex.Message)
            End If

            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Closes the connection if it is open, then disposes it; returns 1, or -1 after a message.
    ''' </summary>
    Private Function _Odbc_Close(ByRef pCn As Data.Odbc.OdbcConnection) As Integer
        Try
            If pCn.State <> ConnectionState.Closed Then pCn.Close()
            If pCn Is Nothing = False Then pCn.Dispose()
            Return 1
        Catch ex As Exception
            If pCn Is Nothing = False Then pCn.Dispose()
            MsgBox("DBのクローズに失敗しました。" & "on ODBCx_Close" & vbCrLf & vbCrLf & ex.Message)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Takes the command and reader as Object, so the ODBC and OLE DB paths share this code through
    ''' late binding. An empty result returns 0, with a message only when pBatFg is False. Otherwise
    ''' columns come from the field names and types, _colTitles and the format string are laid over
    ''' them, and every row is appended. Returns the number of rows read, or -1 after a message on
    ''' failure.
    ''' </summary>
    Private Function _SetDateFmData(ByRef pCmd As Object, _
                                    ByRef prs As Object, _
                                    ByVal pSQL As String, _
                                    Optional ByVal pBatFg As Boolean = True, _
                                    Optional ByRef pStatusBar As Label = Nothing) As Integer

        Dim lngC As Integer
        Dim strRow() As String
        Dim lngR As Integer = 0
        Dim blnHasRows As Boolean
        Dim intFieldCount As Integer
        Dim strRecName As String = ""
        intFieldCount = 0
        lngC = 0
        blnHasRows = True
        Dim StrHensuuKeep As String = ""   '表示変数文字列
        Dim strd As String
        If pStatusBar Is Nothing = False Then
            StrHensuuKeep = ""
        End If
        If pStatusBar Is Nothing = False Then
            pStatusBar.Text = StrHensuuKeep & "  データ をグリッドに出力する準備中。。"
            pStatusBar.Refresh()
        End If
        Try
            If prs.HasRows = False Then
                blnHasRows = False
                If prs.IsClosed = False Then prs.Close()
                If pCmd Is Nothing = False Then pCmd.Dispose()

                If pBatFg = False Then
                    MsgBox("データが一件もありません。 on _SetDateFmODBC" & vbCrLf & vbCrLf)
                End If

                Return 0
            End If
            intFieldCount = prs.FieldCount

            ''
            ''フィールド名を調査
            ''
            Dim TypeStr(intFieldCount - 1) As String             'リストに使用する値タイプを保存
            Dim FieldLens(intFieldCount - 1) As Integer     'リストに使用する値定義長を保存
            Dim strColTitle(intFieldCount - 1) As String

            For lngC = 0 To prs.FieldCount - 1
                ''フィールド名を調査（保存）
                strColTitle(lngC) = prs.GetName(lngC)
            Next
            Call _ColTitles解析(strColTitle)
            For lngC = 0 To prs.FieldCount - 1
                ''フィールドタイプ
                TypeStr(lngC) = UCase(prs.GetFieldType(lngC).Name)

                ' Field types map by name: STRING and CHAR to text; DECIMAL, DOUBLE and SINGLE to
                ' C with _decimalPlaces; INT32 and INT64 to I. Any other type, such as INT16,
                ' DATETIME or BOOLEAN, becomes left-aligned text.
                Select Case UCase(prs.GetFieldType(lngC).Name)
                    Case "STRING", "CHAR"
                        _cols(lngC).ColAlign = cColAlign_Left : _cols(lngC).DataType = cTypeS : _cols(lngC).少数桁数 = 0
                    Case "DECIMAL", "DOUBLE", "SINGLE"
                        _cols(lngC).ColAlign = cColAlign_Right : _cols(lngC).DataType = cTypeC : _cols(lngC).少数桁数 = _decimalPlaces
                    Case "INT32", "INT64"
                        _cols(lngC).ColAlign = cColAlign_Right : _cols(lngC).DataType = cTypeI : _cols(lngC).少数桁数 = 0
                    Case Else
                        _cols(lngC).ColAlign = cColAlign_Left : _cols(lngC).DataType = cTypeS : _cols(lngC).少数桁数 = 0
                End Select

            Next
            ' Applied after the field types, so the caller's titles and format items override
            ' them.
            Call _ColTitles解析()
            Call _ColSum解析()
            lngR = 0

            Do While prs.Read() = True
                lngC = 0
                lngR += 1
                ' The status label shows the running count, and the message loop is pumped every
                ' 1000 rows.
                If pStatusBar Is Nothing = False Then
                    pStatusBar.Text = lngR & " " & StrHensuuKeep & "  データ をグリッドに表示中。。"
                    pStatusBar.Refresh()
                    If lngR Mod 1000 = 0 Then Application.DoEvents()
                End If

                strRow = New String(intFieldCount - 1) {}
                For lngC = 0 To intFieldCount - 1
                    ' Null text fields become empty; null fields of any other type become '0'.
                    Select Case TypeStr(lngC)
                        Case "STRING", "CHAR"
                            If IsDBNull(prs.GetValue(lngC)) Then
                                strd = ""
                            Else
                                strd = prs.GetValue(lngC)
                            End If
                            strRow(lngC) = strd
                        Case "DECIMAL", "DOUBLE", "SINGLE"
                            If IsDBNull(prs.GetValue(lngC)) Then
                                strd = "0"
                            Else
                                strd = prs.GetValue(lngC).ToString
                            End If
                            strRow(lngC) = strd
                        Case Else
                            If IsDBNull(prs.GetValue(lngC)) Then
                                strd = "0"
                            Else
                                strd = prs.GetValue(lngC).ToString
                            End If
                            strRow(lngC) = strd
                    End Select

                Next
                Call _DataSet(strRow)
            Loop

        Catch ex As Exception
            MsgBox("データグリッドへの出力に失敗しました。" & " on _SetDateFmODBC" & vbCrLf & "SQL=" & pSQL & vbCrLf & ex.Message)
            If pStatusBar Is Nothing = False Then pStatusBar.Text = "データグリッドへの出力に失敗しました。" & " on _SetDateFmODBC"
            Return -1
        Finally
            ' Released on every way out, a failed row included, so the connection takes the next
            ' command.
            If prs.IsClosed = False Then prs.Close()
            If pCmd Is Nothing = False Then pCmd.Dispose()
        End Try

        If pStatusBar Is Nothing = False Then
            pStatusBar.Text = "出力終了 件数=" & lngR & " " & strRecName
            pStatusBar.Refresh()
        End If

        Return lngR
    End Function
#End Region


    ''' <summary>
    ''' Splits the text into lines after trimming trailing CR and LF. Without p列タイトル, the first line
    ''' is the title row and is not added as data. Columns are rebuilt from the titles and
    ''' _colFormats, then each remaining line is split with _csvType and appended. Returns the
    ''' number of lines added, so 11 lines with a header give 10. Blank text returns 0 and leaves
    ''' the columns as they were.
    ''' </summary>
    Private Function _SetDateFmCSV(ByRef pCSV As String, Optional ByVal p列タイトル As String = "") As Integer
        Dim strs() As String
        Dim strRows() As String = New String(-1) {}
        Dim intIdx As Integer = 0
        If pCSV.Trim = "" Then Return 0
        strs = Split(pCSV.TrimEnd(ControlChars.Cr, ControlChars.Lf), vbCrLf)    '末尾の改行は空行にしない
        If p列タイトル = "" Then
            _colTitles = strs(0)
            intIdx = 1
        Else
            _colTitles = p列タイトル
            intIdx = 0
        End If
        strRows = _CSVStr分解(_colTitles)
        Call _ColTitles解析(strRows)
        Call _ColFormat解析(_colFormats)
        Call _ColSum解析()

        For lngr As Integer = intIdx To strs.Length - 1
            strRows = _CSVStr分解(strs(lngr), _csvType)
            Call _DataSet(strRows)
        Next
        If intIdx = 1 Then Return strs.Length - 1

        Return strs.Length
    End Function

End Class
