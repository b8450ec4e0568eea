' Loads CSV text or a CSV file into a WinForms DataGridView, then formats, sizes, numbers,
' type-guesses and validates its columns. Nearly every public method is a thin wrapper around a
' DGCSV_ counterpart that does the work. The load path splits the text into CRLF lines and fixes a
' display order, a type list and the titles. It then rebuilds the columns, suspends layout in
' DGCSV_DGV_グリッドの初期設定, and adds each line through DGCSV_DGV_CSV行追加. Last, DGCSV_DGV_グリッドの終了設定
' applies formats and widths and resumes layout. Column types travel as one-letter codes (S, L, C,
' R, D, T, N, H) in a list, in a "name__code_width" header hint, or from the guesser
' DGCSV_文字配列データ型推定, and all CSV splitting and value conversion goes through the shared _AtCom
' helper.
Imports System.IO

Public Class ClsAtDGVCSVCom
    '***********************************************************************
    '* Class Name : ClsAtDGVCSVCom
    '*
    '* Creation Date/Ver : 2015/01/13 --------------------------------------
    '* Modify Date/Ver   : 2015/01/14 1.0.0.1
    '*                     2015/02/10 1.0.0.6
    '*                     2015/02/14 1.0.0.7
    '***********************************************************************
    Public Const ClsVersion As String = "1.0.0.1,   2015/01/14"
    ''' <summary>
    ''' Shared helper instance used by every method that splits a CSV line, converts a cell to an
    ''' integer, corrects a null, reshapes a date-time string or picks a highlight colour, so those
    ''' rules live outside this class.
    ''' </summary>
    Protected _AtCom As New CommonUtilities

    ''' <summary>
    ''' These are the values DGCSV_文字配列中のデータ型を推定 returns.
    ''' </summary>
    Const 型_整数 As Integer = 1
    ''' <summary>
    ''' Digits with a leading minus or with comma, period or backslash separators, such as
    ''' "-1,200.50"; no letters.
    ''' </summary>
    Const 型_金額 As Integer = 2
    ''' <summary>
    ''' Digits and/or ASCII letters without minus or separators, such as "AB12" or "ABC".
    ''' </summary>
    Const 型_コード As Integer = 3
    ''' <summary>
    ''' Anything else, for example an inner minus as in "12-34", a space inside the value, or a
    ''' non-ASCII character; once seen in a column it decides the column's class.
    ''' </summary>
    Const 型_文字列 As Integer = 9


    ''' <summary>
    ''' One parsed check-mask entry, filled by AtCodeMaskck_解析. 列番号 is -1 when the entry could
    ''' not be parsed.
    ''' </summary>
    Private Structure AtCodeMaskCktype
        ''' <summary>
        ''' Zero-based grid column index used directly as pDGV(列番号, row).
        ''' </summary>
        Dim 列番号 As Integer
        ''' <summary>
        ''' Exact length required after conversion; a value of 0 or less turns the length check off
        ''' and also lets blank cells skip the mask test.
        ''' </summary>
        Dim 桁数 As Integer
        ''' <summary>
        ''' "1" or "H" narrows, trims and upper-cases the cell; "2" or "Z" widens and trims it; any
        ''' other value leaves the text as read, untrimmed.
        ''' </summary>
        Dim 半角FG As String
        ''' <summary>
        ''' Passed to Regex as-is and tested with IsMatch, which succeeds on any matching substring,
        ''' so the pattern needs ^ and $ to constrain the whole value.
        ''' </summary>
        Dim Mask As String                  '文字種のためのマスク文字列
    End Structure

    Public Function GetDGVDataType(ByRef pDGV As DataGridView) As String()
        Return DGCSV_GetDGVDataType(pDGV)
    End Function

    ''' <summary>
    ''' Looks only at the value in row 0 of each column, so the grid needs at least one row, and a
    ''' first row that is unlike the rest decides the code for the whole column.
    ''' </summary>
    Public Function DGCSV_GetDGVDataType(ByRef pDGV As DataGridView) As String()
        '***********************************************************************
        '* Function   Name : DGCSV_GetDGVDataType
        '*
        '* Creation Date/Ver : 2015/ 1/15        1.0.0.0
        '*
        '***********************************************************************
        Dim CR As Integer
        Dim ColDataType() As String

        ' A grid with no columns gives ReDim (-1), an empty array, and the loop below does not
        ' run.
        ReDim ColDataType(pDGV.ColumnCount - 1)
        For CR = 0 To pDGV.ColumnCount - 1
            ' Integral types of any width all map to "L"; Decimal maps to "C", floating types to
            ' "R", Date to "D" and String to "S".
            If TypeOf (pDGV.Item(CR, 0).Value) Is Byte Then
                ColDataType(CR) = "L"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Int16 Then
                ColDataType(CR) = "L"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Int32 Then
                ColDataType(CR) = "L"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Int64 Then
                ColDataType(CR) = "L"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Decimal Then	'Decimal 型のフィールドを持つレコードの表示
                ColDataType(CR) = "C"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Single Then    'Single 型のフィールドを持つレコードの表示
                ColDataType(CR) = "R"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Double Then
                ColDataType(CR) = "R"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is Date Then
                ColDataType(CR) = "D"
            ElseIf TypeOf (pDGV.Item(CR, 0).Value) Is String Then
                ColDataType(CR) = "S"
            Else
                ' An empty cell holds Nothing or DBNull, and TypeOf fails for both, so such
                ' columns come back as "E".
                ColDataType(CR) = "E"
            End If
        Next
        Return ColDataType
    End Function

    Public Function GetColName(ByRef pDGV As DataGridView) As String()
        '***********************************************************************
        '* Function   Name : GetColName

        Return DGCSV_GetColName(pDGV)

    End Function

    ''' <summary>
    ''' Titles are returned in column index order, not in the user's display order.
    ''' </summary>
    Public Function DGCSV_GetColName(ByRef pDGV As DataGridView) As String()
        '***********************************************************************
        '* Function   Name : DGCSV_GetColName

        Dim I As Integer
        Dim ColName() As String

        ReDim ColName(pDGV.ColumnCount - 1)
        For I = 0 To pDGV.ColumnCount - 1
            ColName(I) = pDGV.Columns(I).HeaderText
        Next

        Return ColName
    End Function
    Public Function GetColVisible(ByRef pDGV As DataGridView) As Boolean()
        '***********************************************************************
        '* Function   Name : GetColVisible
        '*
        '* Creation Date/Ver : 2015/ 2/10        1.0.0.6
        '*
        '***********************************************************************
        Return DGCSV_GetColVisible(pDGV)

    End Function
    ''' <summary>
    ''' One flag per column in index order; hidden columns are still included, only marked False.
    ''' </summary>
    Public Function DGCSV_GetColVisible(ByRef pDGV As DataGridView) As Boolean()
        '***********************************************************************
        '* Function   Name : DGCSV_GetColVisible
        '*
        '* Creation Date/Ver : 2015/ 2/10        1.0.0.6
        '*
        '***********************************************************************
        Dim I As Integer
        Dim ColVisible() As Boolean

        ReDim ColVisible(pDGV.ColumnCount - 1)
        For I = 0 To pDGV.ColumnCount - 1
            ColVisible(I) = pDGV.Columns(I).Visible
        Next

        Return ColVisible
    End Function


    Public Sub SetColName(ByRef pDGV As DataGridView, ByVal pHeaderList As String)

        '***********************************************************************
        '* Sub Routine Name : SetColName
        '*
        '* Creation Date/Ver : 2015/ 2/10        1.0.0.6
        '*
        '***********************************************************************

        DGCSV_SetColName(pDGV, pHeaderList)

    End Sub
    ''' <summary>
    ''' Names are split on commas and trimmed; columns past the end of the list get their 1-based
    ''' number, and extra names are ignored. Example: "A, B" on three columns gives "A", "B", "3".
    ''' An empty list splits into one empty element, so column 1 gets an empty title.
    ''' </summary>
    Public Sub DGCSV_SetColName(ByRef pDGV As DataGridView, ByVal pHeaderList As String)

        '***********************************************************************
        '* Sub Routine Name : DGCSV_SetColName
        '*
        '* Creation Date/Ver : 2015/ 2/10        1.0.0.6
        '*
        '***********************************************************************
        Dim I As Integer
        Dim ColHeaderName() As String

        ColHeaderName = Split(pHeaderList, ",")

        '列タイトルの設定
        For I = 0 To pDGV.ColumnCount - 1
            If I <= ColHeaderName.Length - 1 Then
                pDGV.Columns(I).HeaderText = ColHeaderName(I).Trim
            Else
                pDGV.Columns(I).HeaderText = (I + 1).ToString
            End If
        Next

    End Sub

    ''' <summary>
    ''' Unlike DGCSV_DGV_列追加, each column gets a DataPropertyName equal to its trimmed name, so a
    ''' later DataSource binding fills columns by field name; the grid's existing columns are all
    ''' dropped first.
    ''' </summary>
    Public Sub SetCols(ByRef pDGV As DataGridView, ByVal pHeaderList As String)
        '***********************************************************************
        '* Sub Routine Name : SetCols
        '*
        '* Creation Date/Ver : 2015/ 2/14        1.0.0.7
        '*
        '***********************************************************************
        Dim ColHeaderName() As String
        Dim I As Integer
        Dim NewDGVTextBoxColumn As DataGridViewTextBoxColumn

        ColHeaderName = Split(pHeaderList, ",")

        With pDGV
            .Columns.Clear()
            .AutoGenerateColumns = False                '自動的に列項目を生成する　をFalseへ
            .AllowUserToAddRows = False
            .RowHeadersVisible = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect    '行単位で選択
            .MultiSelect = False
            '1行おきに背景色を設定する
            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            ' 保留色 is never assigned and holds the default Color value; this second assignment is
            ' the one that remains, replacing the AliceBlue set just before.
            Dim 保留色 As Color
            .AlternatingRowsDefaultCellStyle.BackColor = 保留色
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            For I = 0 To ColHeaderName.Length - 1
                '前後の空白を削除する
                ColHeaderName(I) = ColHeaderName(I).Trim

                NewDGVTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
                NewDGVTextBoxColumn.DataPropertyName = ColHeaderName(I)      'データソースとのバインディング結合対応
                NewDGVTextBoxColumn.Name = ColHeaderName(I)
                NewDGVTextBoxColumn.HeaderText = ColHeaderName(I)
                .Columns.Add(NewDGVTextBoxColumn)
            Next
        End With
    End Sub

    Public Function ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef pCSVString As String, Optional ByVal pCSVHeaderFG As Integer = 1, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function Name : ToDGV_FmCSVString
        '*
        '* Creation Date/Ver : 2014/11/ 2        1.0.0.0
        '*              Modify : 2014/11/10         1.0.0.4
        '*
        '* [ 返り値 ] 表示行数
        '***********************************************************************

        Return DGCSV_ToDGV_FmCSVString(pDGV, pCSVString, pCSVHeaderFG, pStatusBar)

    End Function

    ''' <summary>
    ''' Fixed defaults: CSV type 1, escape type 2, no display order, no type list and no title list,
    ''' so the column count comes from the first line and every type starts as "S".
    ''' </summary>
    Public Function DGCSV_ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef pCSVString As String, Optional ByVal pCSVHeaderFG As Integer = 1, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function Name : DGCSV_ToDGV_FmCSVString
        '*
        '* Creation Date/Ver : 2014/11/ 2        1.0.0.0
        '*              Modify : 2014/11/22         1.0.0.5
        '*
        '* [ 返り値 ] 表示行数
        '***********************************************************************

        Dim ColName(), ColDataType() As String
        Dim 項目表示順() As Integer = {}
        Dim 表示行数 As Integer
        ' Empty arrays tell the core loader to derive the order from the first line and fill types
        ' and titles with defaults; the guessed alignment is applied afterwards only when the core
        ' returns a positive count.
        ReDim ColDataType(-1)
        ReDim ColName(-1)
        表示行数 = 0

        表示行数 = DGCSV_ToDGV_FmCSVString(pDGV, 項目表示順, ColDataType, ColName, pCSVString, 1, pCSVHeaderFG, 2, pStatusBar)
        If 表示行数 > 0 Then
            DGCSV_DGV_列データ型推定調整(pDGV)
        End If
        Return 表示行数

    End Function

    Public Function ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef pCSVString As String, ByVal pCSVType As Integer, ByVal pCSVHeaderFG As Integer, ByVal pEscapeType As Integer, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function   Name : ToDGV_FmCSVString
        '*
        '* Creation Date/Ver : 2015/ 1/31        1.0.0.0
        '*
        '***********************************************************************
        Return DGCSV_ToDGV_FmCSVString(pDGV, pCSVString, pCSVType, pCSVHeaderFG, pEscapeType, pStatusBar)

    End Function

    ''' <summary>
    ''' Same as the default overload except that the caller chooses CSV type, header flag and escape
    ''' type.
    ''' </summary>
    Public Function DGCSV_ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef pCSVString As String, ByVal pCSVType As Integer, ByVal pCSVHeaderFG As Integer, ByVal pEscapeType As Integer, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_ToDGV_FmCSVString
        '*
        '* Creation Date/Ver : 2015/ 1/31        1.0.0.0
        '*
        '***********************************************************************
        Dim ColName(), ColDataType() As String
        Dim 項目表示順() As Integer = {}
        Dim 表示行数 As Integer
        ReDim ColDataType(-1)
        ReDim ColName(-1)
        表示行数 = 0

        表示行数 = DGCSV_ToDGV_FmCSVString(pDGV, 項目表示順, ColDataType, ColName, pCSVString, pCSVType, pCSVHeaderFG, pEscapeType, pStatusBar)
        If 表示行数 > 0 Then
            DGCSV_DGV_列データ型推定調整(pDGV)
        End If
        Return 表示行数

    End Function

    Public Function ToDGV_FmCSVString_Web(ByRef pDGV As DataGridView, ByRef pCSVString As String, Optional ByRef CSVDataTypeListStr As String = "", Optional ByRef CSVHeaderListStr As String = "", Optional ByVal pCSVType As Integer = 1, Optional ByVal pCSVHeaderFG As Integer = 1, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function   Name : ToDGV_FmCSVString_Web
        '*
        '* Creation Date/Ver : 2015/ 1/31        1.0.0.0
        '*
        '***********************************************************************
        Return DGCSV_ToDGV_FmCSVString_Web(pDGV, pCSVString, CSVDataTypeListStr, CSVHeaderListStr, pCSVType, pCSVHeaderFG, pStatusBar)
    End Function

    ''' <summary>
    ''' Takes the type and title lists as comma strings and, unlike the other string loaders, skips
    ''' the type-guessing pass after loading, so the given type list alone drives formatting.
    ''' </summary>
    Public Function DGCSV_ToDGV_FmCSVString_Web(ByRef pDGV As DataGridView, ByRef pCSVString As String, Optional ByRef CSVDataTypeListStr As String = "", Optional ByRef CSVHeaderListStr As String = "", Optional ByVal pCSVType As Integer = 1, Optional ByVal pCSVHeaderFG As Integer = 1, Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_ToDGV_FmCSVString_Web
        '*
        '* Creation Date/Ver : 2015/ 1/31        1.0.0.0
        '*
        '***********************************************************************
        Dim bkI1, 表示行数 As Integer
        Dim ColName(), ColDataType() As String
        Dim 項目表示順() As Integer = {}
        ColDataType = Split(CSVDataTypeListStr, ",")
        ColName = Split(CSVHeaderListStr, ",")
        ' bkI1 is the escape type passed to the core loader, always 0 on this path.
        bkI1 = 0
        表示行数 = 0

        ' A blank list is turned into an empty array, because Split("", ",") yields one empty
        ' element that would become the type of column 1.
        If CSVDataTypeListStr.Trim = "" Then
            ReDim ColDataType(-1)
        Else
            ColDataType = Split(CSVDataTypeListStr.Trim, ",")
        End If

        If CSVHeaderListStr.Trim = "" Then
            ReDim ColName(-1)
        Else
            ColName = Split(CSVHeaderListStr.Trim, ",")
        End If

        表示行数 = DGCSV_ToDGV_FmCSVString(pDGV, 項目表示順, ColDataType, ColName, pCSVString, pCSVType, pCSVHeaderFG, bkI1, pStatusBar)

        Return 表示行数
    End Function

    Public Function ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef CSV表示順番() As Integer, ByRef CSVDataTypeList() As String, ByRef CSVHeaderList() As String, _
                               ByRef pCSVString As String, ByVal pCSVType As Integer,
                               ByVal pCSVHeaderFG As Integer, ByVal pEscapeType As Integer, Optional ByRef pStatusBar As Label = Nothing) As Integer
        Return DGCSV_ToDGV_FmCSVString(pDGV, CSV表示順番, CSVDataTypeList, CSVHeaderList, pCSVString, pCSVType, pCSVHeaderFG, pEscapeType, pStatusBar)
    End Function
    ''' <summary>
    ''' Core loader. CSV表示順番 maps display column to source field, CSVDataTypeList gives one type
    ''' code per display column, and CSVHeaderList supplies titles when pCSVHeaderFG is 0. It
    ''' returns the number of CRLF-split lines, or -1 on a split or field-count failure.
    ''' </summary>
    Public Function DGCSV_ToDGV_FmCSVString(ByRef pDGV As DataGridView, ByRef CSV表示順番() As Integer, ByRef CSVDataTypeList() As String, ByRef CSVHeaderList() As String, _
                               ByRef pCSVString As String, ByVal pCSVType As Integer,
                               ByVal pCSVHeaderFG As Integer, ByVal pEscapeType As Integer, Optional ByRef pStatusBar As Label = Nothing,
                               Optional ByVal pFontSize As Integer = 9) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_ToDGV_FmCSVString
        '*
        '* Modify Date/Ver : 2015/ 1/23        1.0.0.0
        '*                   2015/ 1/31        1.0.0.1
        '*                   2015/ 3/13        1.0.0.8   Optional ByVal pFontSize As Integer = 9 を追加
        '***********************************************************************
        Dim bkI As Integer
        Dim bkJ As Integer
        Dim pCSVStr() As String = {}        'DIM保留用予約語用に pCSVString() --> pCSVStr() 名称変更
        Dim SBBKStr As String = ""
        Dim HeaderCalArr() As String = {}   '計算用列タイトル
        Dim CSVDataType() As String = {}    'データ型　配列
        Dim CSV表示順() As Integer = {}     '今回用変換テーブル
        Dim CSVHeader() As String = {}      'ヘッダー用項目名
        bkI = 0
        bkJ = 0

        Dim 展開データ() As String = {}
        Dim CSV項目の数 As Integer

        ' The original status text is kept so progress can be shown as "count original-text"
        ' without losing it.
        If pStatusBar IsNot Nothing Then
            SBBKStr = pStatusBar.Text
        End If


        ' Only CRLF separates lines; text using bare LF stays one line, and a trailing CRLF leaves
        ' one empty last element, which the row loop skips.
        pCSVStr = Split(pCSVString, vbCrLf)

        ' With no order given, the first line decides the column count, whether it is a title line
        ' or data, and the order becomes the identity. Example: "a,b,c" gives 3 fields and order
        ' {0,1,2}.
        If CSV表示順番.Length < 1 Then
            'デフォルト順　の場合
            '１レコード目からフィールド数とフィールド名を取得し、ＤＧＶの項目項目にも適応  
            CSV項目の数 = _AtCom.atCSV分解(pCSVStr(0), 展開データ, pCSVType, pEscapeType, ",")
            ' Fewer than one field means the first line could not be split; the grid is left
            ' untouched.
            If CSV項目の数 < 1 Then
                MessageBox.Show("＜＜ CSV分解エラー ＞＞" + vbCrLf + vbCrLf + "読み込んだデータは、ＣＳＶに分解できませんでした。" + vbCrLf + vbCrLf + vbCrLf + "                       on DGCSV_ToDGV_FmCSVString" + vbCrLf, "CSV分解", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If
            ReDim CSV表示順(CSV項目の数 - 1)
            For bkJ = 0 To CSV項目の数 - 1
                CSV表示順(bkJ) = bkJ
            Next
        Else
            ' The caller's order is copied, and its length becomes the column count; each entry
            ' must be a valid field index for every data line.
            ReDim CSV表示順(CSV表示順番.Length - 1)
            For bkJ = 0 To CSV表示順番.Length - 1
                CSV表示順(bkJ) = CSV表示順番(bkJ)
            Next
        End If

        ' Types are indexed by display position, not source field. Example: list {"L"} with three
        ' columns gives {"L","S","S"}.
        ReDim CSVDataType(CSV表示順.Length - 1)

        For bkJ = 0 To CSV表示順.Length - 1
            If bkJ < CSVDataTypeList.Length Then
                CSVDataType(bkJ) = CSVDataTypeList(bkJ)
            Else
                CSVDataType(bkJ) = "S"
            End If
        Next

        ' With flag 0, titles come from the list by display position, falling back to numbers; Str
        ' puts a leading space for the sign, so Str(1) is " 1" and Trim leaves "1".
        If pCSVHeaderFG = 0 Then
            ReDim CSVHeader(CSV表示順.Length - 1)
            For bkJ = 0 To CSV表示順.Length - 1
                If bkJ < CSVHeaderList.Length Then
                    CSVHeader(bkJ) = CSVHeaderList(bkJ)
                Else
                    CSVHeader(bkJ) = Str(bkJ + 1).Trim
                End If
            Next
        Else
            ' Any nonzero flag takes titles from the first line, but only flag 1 skips that line
            ' in the row loop below, so another value also loads the title line as data.
            ReDim CSVHeader(CSV表示順.Length - 1)
            ReDim HeaderCalArr(-1)
            ' The title line goes through DGCSV_ToDGV_FmLine. That splits it with CSV type 0 and
            ' escape type 0 whatever pCSVType and pEscapeType are, and needs exactly CSV表示順.Length
            ' fields.
            HeaderCalArr = DGCSV_ToDGV_FmLine(CSV表示順, pCSVStr(0))
            ' An empty array is the failure signal from DGCSV_ToDGV_FmLine, which has already
            ' shown the field-count message; the grid has not been touched yet.
            If HeaderCalArr.Length = 0 Then
                Return -1
            End If
            ' HeaderCalArr is already in display order, because DGCSV_ToDGV_FmLine reorders
            ' through CSV表示順.
            For bkJ = 0 To CSV表示順.Length - 1
                If bkJ < HeaderCalArr.Length Then
                    CSVHeader(bkJ) = HeaderCalArr(bkJ)
                Else
                    CSVHeader(bkJ) = Str(bkJ + 1).Trim
                End If
            Next
        End If

        ' Columns are rebuilt before layout is suspended, and DGCSV_DGV_列タイトル行設定 clears all
        ' existing columns first.
        DGCSV_DGV_列タイトル行設定(pDGV, CSV表示順.Length, CSVHeader)     'ＤＧＶ項目の追加

        ' Suspends layout; the matching ResumeLayout comes from DGCSV_DGV_グリッドの終了設定 with
        ' pResumeLayoutFG True.
        DGCSV_DGV_グリッドの初期設定(pDGV)
        For bkI = 0 To pCSVStr.Length - 1
            If bkI = 0 And pCSVHeaderFG = 1 Then
                Continue For
            End If
            ' Blank or whitespace-only lines are skipped but still counted in the return value and
            ' in the progress index.
            If pCSVStr(bkI).Trim <> "" Then
                ' Each line must split into exactly CSV表示順.Length fields; on a mismatch the
                ' message is shown and the rows added so far stay in the grid.
                bkJ = DGCSV_DGV_CSV行追加(pDGV, CSV表示順, pCSVStr(bkI), pCSVType, pEscapeType)
                If bkJ < 0 Then   '行追加に失敗した場合は終了
                    Return -1
                End If

                ' Progress uses the line index, which counts the title and blank lines, and shows
                ' only on non-blank lines whose index is a multiple of 100. DoEvents runs every
                ' 1000 lines so the window keeps painting during long loads.
                If bkI Mod 100 = 0 Then
                    If pStatusBar IsNot Nothing Then
                        pStatusBar.Text = bkI & " " & SBBKStr
                        pStatusBar.Refresh()
                        If bkI Mod 1000 = 0 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                End If
            End If
        Next
        ' Formatting is applied once, after all rows exist, because the C, D, T and N formatters
        ' rewrite existing cell text.
        DGCSV_DGV_グリッドの終了設定(pDGV, CSVDataType, True, pFontSize)

        ' Returns the split-line count, not the rows added. Example: "h\r\n1\r\n2\r\n" splits into
        ' four elements and gives 4 while adding two rows when the flag is 1.
        Return pCSVStr.Length
    End Function


    '******************************************************************************************************************************
    Public Function CSV_ToDGV_FmCSVString(ByRef pDGV As DataGridView, _
                                          ByRef pCSVString As String, _
                                          Optional ByVal pCSVType As Integer = 1, _
                                          Optional ByVal pCSVHeaderFG As Integer = 1, _
                                          Optional ByVal pEscapeType As Integer = 1, _
                                          Optional ByRef pStatusBar As Label = Nothing) As Integer
        '***********************************************************************
        '* Function Name : CSV_ToDGV_FmCSVString
        '*
        '* Creation Date/Ver    : 2015/ 03/19        1.0.0.1
        '*
        '* [ 返り値 ] 表示行数
        '***********************************************************************
        Dim bkI As Integer
        ' A simpler loader with no order, type list or title list: the first line's field count
        ' fixes the columns, and titles are either numbers or that line's fields. Formatting comes
        ' only from "name__code_width" header hints.
        Dim bkJ As Integer
        Dim pCSVStr() As String = {}        'DIM保留用予約語用に pCSVString() --> pCSVStr() 名称変更
        Dim CSV行データ() As String = {}
        Dim ColHeaderList() As String = {}  '列タイトル
        Dim CSV表示順() As Integer = {}     '今回用変換テーブル
        Dim SBBKStr As String = ""
        Dim rc As Integer
        Dim 項目数 As Integer

        bkI = 0
        rc = 0


        ' The status text is captured so progress can prefix a line count to it.
        If pStatusBar IsNot Nothing Then
            SBBKStr = pStatusBar.Text
        End If

        pCSVStr = Split(pCSVString, vbCrLf)

        '********************
        'ヘッダー名設定
        '********************
        項目数 = _AtCom.atCSV分解(pCSVStr(0), CSV行データ, pCSVType, pEscapeType, ",")
        ' Unlike the core loader's title path, the first line is split with the caller's CSV and
        ' escape types here.
        If 項目数 < 1 Then
            MessageBox.Show("＜＜ CSV分解エラー ＞＞" + vbCrLf + vbCrLf + "読み込んだデータは、ＣＳＶに分解できませんでした。" + vbCrLf + vbCrLf + vbCrLf + "                       on DGCSV_ToDGV_FmCSVString" + vbCrLf, "CSV分解", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        ReDim ColHeaderList(項目数 - 1)
        ' Identity order, so fields appear in source order.
        ReDim CSV表示順(項目数 - 1)
        ' As in the core loader, any flag other than 0 uses the first line as titles, but only
        ' flag 1 skips it in the row loop.
        If pCSVHeaderFG = 0 Then
            For bkJ = 0 To 項目数 - 1
                ColHeaderList(bkJ) = (bkJ + 1).ToString
                CSV表示順(bkJ) = (bkJ)
            Next
        Else
            For bkJ = 0 To 項目数 - 1
                ColHeaderList(bkJ) = CSV行データ(bkJ)   'CSV分解済みの列タイトル
                CSV表示順(bkJ) = (bkJ)
            Next
        End If

        '列タイトル行設定 
        DGCSV_DGV_列タイトル行設定(pDGV, 項目数, ColHeaderList)

        '初期設定
        DGCSV_DGV_グリッドの初期設定(pDGV)


        For bkI = 0 To pCSVStr.Length - 1
            If bkI = 0 And pCSVHeaderFG = 1 Then
                Continue For
            End If
            If pCSVStr(bkI).Trim <> "" Then
                rc = DGCSV_DGV_CSV行追加(pDGV, CSV表示順, pCSVStr(bkI), pCSVType, pEscapeType)
                If rc < 0 Then   '行追加に失敗した場合は終了
                    Return -1
                End If

                If bkI Mod 100 = 0 Then
                    If pStatusBar IsNot Nothing Then
                        pStatusBar.Text = bkI & " " & SBBKStr
                        pStatusBar.Refresh()
                        If bkI Mod 1000 = 0 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                End If

            End If
        Next
        ' Passes False, so layout suspended by DGCSV_DGV_グリッドの初期設定 is not resumed here; the caller
        ' has to resume it.
        CSV_DGV_グリッドの終了設定(pDGV, False)
        Return pCSVStr.Length
    End Function

    ''' <summary>
    ''' Applies only header-hint formatting, with no type list. It autosizes small grids, lets
    ''' hinted widths override the autosize, numbers the rows and optionally resumes layout.
    ''' </summary>
    Public Sub CSV_DGV_グリッドの終了設定(ByRef pDGV As System.Windows.Forms.DataGridView, Optional ByVal pResumeLayoutFG As Boolean = True)
        Dim CR, KensakuCNT As Integer
        Dim WKSize As Integer
        Dim ColSize() As String
        ColSize = Nothing

        CR = 0
        KensakuCNT = 0

        ' ColFormatFmHeader fills ColSize with one entry per column, which the width loop below
        ' relies on.
        ColFormatFmHeader(pDGV, ColSize)

        ' AutoResizeColumns measures every cell, so it is skipped at 1000 rows and above.
        If pDGV.RowCount < 1000 Then
            pDGV.AutoResizeColumns()
        End If

        For CR = 0 To pDGV.Columns.Count - 1
            If ColSize(CR).Trim <> "" Then
                ' The hinted width is characters times 8 pixels. Example: header "Name__S_20"
                ' gives "20" and 160 pixels. A non-numeric size gives Val 0, and the width is left
                ' as it is.
                WKSize = CInt(Val(ColSize(CR)) * 8)
                If WKSize > 3 Then pDGV.Columns(CR).Width = WKSize      'AutoResizeの後だぞ
            End If
        Next
        DGCSV_DGV_行番号設定(pDGV)
        If pResumeLayoutFG Then
            pDGV.ResumeLayout()
            pDGV.Refresh()
        End If
    End Sub

    '******************************************************************************************************************************
    Public Function ToDGV_FmCSVFile(ByRef pDGV As DataGridView, ByRef pCSVFile As String, ByVal pCSVHeaderFG As Integer, ByRef pStatusBar As Label) As Integer
        ' Wrapper; the status label is required on the file path.
        Return DGCSV_ToDGV_FmCSVFile(pDGV, pCSVFile, pCSVHeaderFG, pStatusBar)
    End Function
    '******************************************************************************************************************************
    Public Function DGCSV_ToDGV_FmCSVFile(ByRef pDGV As DataGridView, ByRef pCSVFile As String, ByVal pCSVHeaderFG As Integer, ByRef pStatusBar As Label) As Integer
        ' File loader with the same defaults as the string loader: CSV type 1, escape type 2, then
        ' the guessed alignment when the result is positive.
        Dim ColName(), ColDataType() As String
        Dim 項目表示順() As Integer = {}
        Dim 表示行数 As Integer
        ReDim ColDataType(-1)
        ReDim ColName(-1)
        表示行数 = 0

        表示行数 = DGCSV_ToDGV_FmCSVFile(pDGV, 項目表示順, ColDataType, ColName, pCSVFile, 1, pCSVHeaderFG, 2, pStatusBar)
        If 表示行数 > 0 Then
            DGCSV_DGV_列データ型推定調整(pDGV)
        End If
        Return 表示行数
    End Function

    '******************************************************************************************************************************
    Public Function ToDGV_FmCSVFile(ByRef pDGV As DataGridView, _
                             ByRef CSV表示順番() As Integer, _
                             ByRef CSVDataTypeList() As String, _
                             ByRef CSVHeaderList() As String, _
                             ByRef pCSVFile As String, _
                             ByVal pCSVType As Integer, _
                             ByVal pCSVHeaderFG As Integer, _
                             ByVal pEscapeType As Integer, _
                             ByRef pStatusBar As Label) As Integer

        ' Wrapper for the full file loader.
        Return DGCSV_ToDGV_FmCSVFile(pDGV, CSV表示順番, CSVDataTypeList, CSVHeaderList, pCSVFile, pCSVType, pCSVHeaderFG, pEscapeType, pStatusBar)
    End Function

    '******************************************************************************************************************************
    Public Function DGCSV_ToDGV_FmCSVFile(ByRef pDGV As DataGridView, ByRef CSV表示順番() As Integer, ByRef CSVDataTypeList() As String, ByRef CSVHeaderList() As String, ByRef pCSVFile As String, ByVal pCSVType As Integer, ByVal pCSVHeaderFG As Integer, ByVal pEscapeType As Integer, ByRef pStatusBar As Label) As Integer
        ' Reads the whole file into one CRLF-joined string and hands it to the core string loader,
        ' so all field, title and order rules are the same. pStatusBar must not be Nothing,
        ' because its text is read unconditionally below.
        Dim CR, 表示行数 As Integer
        Dim CSVStr As String = ""

        CR = 0
        Dim WKStr As String = ""
        WKStr = pStatusBar.Text
        '==================================================================
        'ＣＳＶファイルオープン

        Try
            ' Reads with System.Text.Encoding.Default, the platform's default encoding, not a
            ' detected one.
            Using sr As New StreamReader(pCSVFile, System.Text.Encoding.Default)

                CR = 0
                Do While sr.Peek() >= 0

                    Dim line As String = sr.ReadLine()

                    ' Every line, including the last, gets CRLF, so bare-LF files become CRLF text
                    ' and the joined string ends with an empty final element after splitting.
                    CSVStr &= line & vbCrLf
                    ' Progress while reading counts physical lines; it shares the label with the
                    ' later row loop, which starts counting again.
                    If CR Mod 100 = 0 Then
                        pStatusBar.Text = CR & " " & WKStr
                        pStatusBar.Refresh()
                        If CR Mod 1000 = 0 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                    CR += 1
                Loop

                sr.Close()
            End Using
        Catch ex As Exception
            ' An open or read failure gives -1 without touching the grid.
            MsgBox("ＣＳＶファイルのオープンに失敗しました。 on DGCSV_ToDGV_FmCSVFile" & vbCrLf & pCSVFile & vbCrLf & ex.Message)
            表示行数 = -1    'エラーの為－1を返す
            GoTo ERR_RTN
        End Try
        '次の処理
        Return DGCSV_ToDGV_FmCSVString(pDGV, CSV表示順番, CSVDataTypeList, CSVHeaderList, CSVStr, pCSVType, pCSVHeaderFG, pEscapeType, pStatusBar)
' Reached only from the Catch block; a successful read returns from the string loader above.
ERR_RTN:
        Return 表示行数

    End Function

    Public Sub 行番号設定(ByRef pDGV As DataGridView)
        DGCSV_DGV_行番号設定(pDGV)
    End Sub

    ''' <summary>
    ''' Writes 1-based numbers into every row header and sizes the header column to the longest
    ''' number. Example: 250 rows gives "250", 3 digits, so the width is 35 + 3 * 8 = 59.
    ''' </summary>
    Public Sub DGCSV_DGV_行番号設定(ByRef pDGV As DataGridView)
        '***********************************************************************
        '* Sub   Name : DGCSV_DGV_行番号設定
        '*
        '* Creation Date/Ver : 2015/ 1/31        1.0.0.0
        '*
        '***********************************************************************
        pDGV.RowHeadersVisible = True
        For CR As Integer = 0 To pDGV.Rows.Count - 1
            pDGV.Rows(CR).HeaderCell.Value = Trim((CR + 1).ToString)
        Next

        ' Str adds a leading space for the sign, so Trim is needed before counting digits.
        pDGV.RowHeadersWidth = 35 + (Trim(Str(pDGV.Rows.Count)).Length * 8)
        pDGV.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        pDGV.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
    End Sub

    Public Sub 列タイトル行設定(ByRef pDGV As DataGridView, ByVal p追加列数 As Integer, ByRef CSVHeaderList() As String)
        DGCSV_DGV_列タイトル行設定(pDGV, p追加列数, CSVHeaderList)
    End Sub

    ''' <summary>
    ''' All existing columns are removed first; then p追加列数 text columns are added, titled from
    ''' CSVHeaderList by position or by 1-based number, and extra list names are ignored.
    ''' </summary>
    Public Sub DGCSV_DGV_列タイトル行設定(ByRef pDGV As DataGridView, ByVal p追加列数 As Integer, ByRef CSVHeaderList() As String)
        '***********************************************************************
        '* 関数名  Name : DGCSV_DGV_列タイトル行設定
        '*
        '* Creation Date/Ver : 2015/ 2/14        1.0.0.7     Ｖ2.0対応
        '*
        '***********************************************************************
        Dim CR As Integer
        Dim 項目名 As String = ""
        '※列タイトルは一旦すべてクリアする

        pDGV.Columns.Clear()

        For CR = 0 To p追加列数 - 1
            If CR < CSVHeaderList.Length Then
                'ヘッダーリストから
                項目名 = CSVHeaderList(CR)
            Else
                '仮の項目名
                項目名 = Str(CR + 1).Trim
            End If
            DGCSV_DGV_列追加(pDGV, 項目名)
        Next
    End Sub


    ''' <summary>
    ''' Wrapper; calling it suspends layout, so a call that resumes layout must follow.
    ''' </summary>
    Public Sub グリッドの初期設定(ByRef pDGV As DataGridView)
        DGCSV_DGV_グリッドの初期設定(pDGV)
    End Sub
    '******************************************************************************************************************************
    Public Sub DGCSV_DGV_グリッドの初期設定(ByRef pDGV As DataGridView)
        '***********************************************************************
        '* 関数名  Name : DGCSV_DGV_グリッドの初期設定
        '*
        '* 修正機能       :   ヘッダー部分列幅                                2019/01/18 ADD 
        '***********************************************************************

        '=============================================================================================
        'データグリッドの描画を中止する
        '=============================================================================================
        pDGV.SuspendLayout()

        '=============================================================================================
        With pDGV
            ' Layout was suspended just above and stays suspended until DGCSV_DGV_グリッドの終了設定 or
            ' CSV_DGV_グリッドの終了設定 runs with its resume flag True.
            .AutoGenerateColumns = False                '自動的に列項目を生成する　をFalseへ
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect    '行単位で選択
            .MultiSelect = False
            '1行おきに背景色を設定する
            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None


            'Ｖ3.5.4変更　Colum最適化で上記を使用していないとヘッダーにあるセルの幅を確保してしまう。
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing       'ヘッダー部分のサイズを設定　　2019/01/18 add 
            ' The row header is hidden earlier in this block and shown again here; the final state
            ' is visible, with width set by DGCSV_DGV_行番号設定 because resizing is disabled.
            .RowHeadersVisible = True

        End With

    End Sub

    ''' <summary>
    ''' Applies the type list, numbers rows, fixes the font, applies header hints, sizes columns and
    ''' optionally resumes layout, in that order. Hints read from the headers come after the type
    ''' list, so a hinted code overrides the listed one for that column.
    ''' </summary>
    Public Sub DGCSV_DGV_グリッドの終了設定(ByRef pDGV As DataGridView, ByRef CSVDataTypeList() As String,
                                     Optional ByVal pResumeLayoutFG As Boolean = True, Optional ByVal pFontSize As Integer = 9)
        '***********************************************************************
        '* Function   Name : DGCSV_DGV_グリッドの終了設定
        '*
        '* Modify Date/Ver : 2015/ 2/ 7        1.0.0.4
        '*                   2015/ 3/13        1.0.0.8   Optional ByVal pFontSize As Integer = 9 を追加
        '***********************************************************************

        Dim CR, KensakuCNT, フィールド数 As Integer
        Dim WKSize As Integer
        Dim ColSize() As String

        CR = 0
        KensakuCNT = 0

        'データ型設定
        フィールド数 = CSVDataTypeList.Length
        ' Only min(list length, column count) columns are formatted; the remaining columns keep
        ' their current style.
        If CSVDataTypeList.Length > pDGV.Columns.Count Then
            フィールド数 = pDGV.Columns.Count
        End If
        Dim WKDataType As String
        For CR = 0 To フィールド数 - 1
            ' Codes are upper-cased, so "c" and "C" behave the same; unknown codes fall to left
            ' alignment.
            WKDataType = CSVDataTypeList(CR).ToUpper
            If WKDataType = "S" Then
                pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
            ElseIf WKDataType = "L" Then
                pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                pDGV.Columns(CR).DefaultCellStyle.Format = "#,0"                                            'CSVデータの形式に文字列を整形
            ElseIf WKDataType = "C" Then
                ' C, D and T call the column formatters with True, which rewrite each cell's text
                ' instead of setting a display format; the cells hold strings, so text rewriting
                ' is what changes their display.
                DGCSV_DGV_列書式_金額(pDGV, CR, True)        '金額
            ElseIf WKDataType = "R" Then
                pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
            ElseIf WKDataType = "D" Then
                DGCSV_DGV_列書式_西暦日付(pDGV, CR, True)    '日付
            ElseIf WKDataType = "T" Then
                DGCSV_DGV_列書式_時刻(pDGV, CR, True)        '時刻
            ElseIf WKDataType = "N" Then
                DGCSV_DGV_列書式_日時(pDGV, CR)              '日時
            Else
                pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
            End If
        Next

        ' Row numbering comes before the font change; its header width depends only on the digit
        ' count of the row count.
        DGCSV_DGV_行番号設定(pDGV)     '行Header設定

        ' The C, D and T formatters above sized their columns from the font in effect before this
        ' line; AutoResizeColumns below recalculates widths when there are fewer than 1000 rows.
        pDGV.Font = New System.Drawing.Font("ＭＳ ゴシック", pFontSize)                'フォントを固定へ
        pDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells                                       '行の高さを内容に合わせて自動調節
        ColSize = Nothing
        ' ColSize gets one entry per column; blank means there was no width hint.
        ColFormatFmHeader(pDGV, ColSize)

        If pDGV.RowCount < 1000 Then
            pDGV.AutoResizeColumns()
        End If

        '=============================================================================================
        For CR = 0 To pDGV.Columns.Count - 1
            ' Hinted widths run after AutoResizeColumns, so they win over the measured size.
            If ColSize(CR).Trim <> "" Then
                WKSize = CInt(Val(ColSize(CR)) * 8)
                If WKSize > 3 Then pDGV.Columns(CR).Width = WKSize      'AutoResizeの後だぞ
            End If
        Next

        '=============================================================================================
        'データグリッドの描画を再開する
        If pResumeLayoutFG Then
            pDGV.ResumeLayout()
            pDGV.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reads hints written into a header as "name__code_width". Example: "Amount__C_12" splits on
    ''' "__" into "Amount" and "C_12", then on "_" into "C" and "12". pSize becomes "12", the column
    ''' gets money formatting, and the header becomes "Amount". Only the first two "__" parts and
    ''' first two "_" parts are used.
    ''' </summary>
    Public Sub ColFormatFmHeader(ByRef pDGV As DataGridView, ByRef pSize() As String)
        '***********************************************************************
        '* Function   Name : ColFormatFmHeader
        '*
        '* Creation Date/Ver : 2015/ 2/11        1.0.0.7
        '*
        '***********************************************************************
        '
        '       列ヘッダーに書式を記録している
        '
        '       列名__データ型_最大長
        '
        'データ型   S/L/C/R/D/T/N
        '
        Dim I As Integer
        Dim Tmp0, TmpAry0(), TmpAry1() As String
        Tmp0 = ""
        ReDim TmpAry0(-1)
        ReDim TmpAry1(-1)
        Dim SetLenFG As Boolean = False
        '------------------------------------------------------
        ReDim pSize(pDGV.Columns.Count - 1)
        For I = 0 To pDGV.Columns.Count - 1
            Tmp0 = pDGV.Columns(I).HeaderText
            TmpAry0 = Split(Tmp0, "__")
            ' A header without "__" gets an empty size and keeps its style and title.
            If TmpAry0.Length > 1 Then
                TmpAry1 = Split(TmpAry0(1), "_")
                ' "Name__S" has no size part, so pSize stays blank, but the type is still applied
                ' below.
                If TmpAry1.Length > 1 Then
                    pSize(I) = TmpAry1(1)
                Else
                    pSize(I) = ""
                End If
            Else
                pSize(I) = ""
            End If
            If TmpAry0.Length > 1 Then
                SetLenFG = False
                ' Split always returns at least one element, so TmpAry1(0) exists whenever the
                ' header contains "__".
                TmpAry1(0) = TmpAry1(0).Trim.ToUpper
                Select Case TmpAry1(0)
                    Case "S"    '文字列
                        pDGV.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
                        SetLenFG = True
                    Case "L"   'Long整数
                        pDGV.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                        pDGV.Columns(I).DefaultCellStyle.Format = "#,0"                                            'CSVデータの形式に文字列を整形
                        SetLenFG = True
                    Case "C"    'Double = Decimal
                        DGCSV_DGV_列書式_金額(pDGV, I, True)        '金額
                        SetLenFG = True
                    Case "R"    '　Single
                        pDGV.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                        SetLenFG = True
                    Case "D"
                        DGCSV_DGV_列書式_西暦日付(pDGV, I, True)    '日付
                        SetLenFG = True
                    Case "T"    'Date  時間成分
                        DGCSV_DGV_列書式_時刻(pDGV, I, True)      '時間
                        SetLenFG = True
                    Case "N"    'Date  日付時刻
                        DGCSV_DGV_列書式_日時(pDGV, I)              '日付時刻
                        SetLenFG = True
                    Case Else
                        pDGV.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
                        SetLenFG = False
                End Select
                ' Only a known code strips the hint from the title, so a second call finds no "__"
                ' and does not re-apply formatting. An unknown code keeps the full text, and the
                ' column is only left-aligned.
                If SetLenFG Then
                    pDGV.Columns(I).HeaderText = TmpAry0(0)
                End If
            End If


        Next

    End Sub
    '******************************************************************************************************************************
    Public Function CSV行追加(ByRef pDGV As DataGridView, ByRef CSV表示順番() As Integer, ByVal pCSVLineDATA As String, ByVal pCSVType As Integer, ByVal pEscapeType As Integer) As Integer
        Return DGCSV_DGV_CSV行追加(pDGV, CSV表示順番, pCSVLineDATA, pCSVType, pEscapeType)
    End Function

    ''' <summary>
    ''' Splits one line through _AtCom.atCSV分解 and requires exactly CSV表示順番.Length fields. It
    ''' reorders them into display order and adds them as one row of strings, returning the column
    ''' count or -1 after a message.
    ''' </summary>
    Public Function DGCSV_DGV_CSV行追加(ByRef pDGV As DataGridView, ByRef CSV表示順番() As Integer, ByVal pCSVLineDATA As String, ByVal pCSVType As Integer, ByVal pEscapeType As Integer) As Integer
        '***********************************************************************
        '* Function   Name : ＣＳＶ行データを指定されたDataGridに追加する
        '*
        '* 適応順位　１．CSV表示順番    ２．ｐCSVDataTypeList    ３．pCSVHeaderList
        '*
        '***********************************************************************
        Dim CSVMOJOfst As Integer = 0
        Dim CSV行データ() As String = {}
        Dim CSV調整後データ() As String

        '============================================
        ReDim CSV調整後データ(CSV表示順番.Length - 1)

        CSVMOJOfst = _AtCom.atCSV分解(pCSVLineDATA, CSV行データ, pCSVType, pEscapeType, ",")
        If CSVMOJOfst <> CSV表示順番.Length Then
            MsgBox("CSVの項目数が一致しません。on DGCSV_DGV_CSV行追加" & vbCrLf & "予定の項目数=" & CSV表示順番.Length & vbCrLf & _
                   "実際の項目数=" & CSVMOJOfst & vbCrLf & "CSV 元文字列=" & pCSVLineDATA)
            Return -1
        End If

        ' The reordered array replaces the raw fields; each order entry must index a field within
        ' the split result.
        CSVMOJOfst = DGCSV_DGV_項目表示順調整(CSV表示順番, CSV行データ, CSV調整後データ)
        pDGV.Rows.Add(CSV調整後データ)       '表示配列を追加
        Return CSV調整後データ.Length
    End Function

    Private Function ToDGV_FmLine(ByRef CSV表示順番() As Integer, ByVal pCSVLine As String) As String()
        Return DGCSV_ToDGV_FmLine(CSV表示順番, pCSVLine)
    End Function
    ''' <summary>
    ''' Splits a title line with CSV type 0 and escape type 0 and returns it in display order. An
    ''' empty array is the failure signal, since a success always has one entry per order position.
    ''' </summary>
    Private Function DGCSV_ToDGV_FmLine(ByRef CSV表示順番() As Integer, ByVal pCSVLine As String) As String()
        Dim CSVMOJOfst As Integer = 0
        Dim CSV行データ() As String = {}
        Dim CSV調整後データ() As String
        Dim 空データ() As String
        '============================================
        ReDim CSV調整後データ(CSV表示順番.Length - 1)
        ReDim 空データ(-1)

        CSVMOJOfst = _AtCom.atCSV分解(pCSVLine, CSV行データ, 0, 0, ",")
        If CSVMOJOfst <> CSV表示順番.Length Then
            MsgBox("CSVの項目数が一致しません。on DGCSV_DGV_CSV行追加" & vbCrLf & "予定の項目数=" & CSV表示順番.Length & vbCrLf & _
                   "実際の項目数=" & CSVMOJOfst & vbCrLf & "CSV 元文字列=" & pCSVLine)
            Return 空データ
        End If
        '-------------------------------------------------------------------------------------------------------
        CSVMOJOfst = DGCSV_DGV_項目表示順調整(CSV表示順番, CSV行データ, CSV調整後データ)
        Return CSV調整後データ
    End Function


    ''' <summary>
    ''' p列番号 must be an existing column index; nothing here checks it.
    ''' </summary>
    Public Sub 列書式_右寄せ(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
    End Sub

    Public Sub DGCSV_DGV_列書式_右寄せ(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
    End Sub

    Public Sub 列書式_左寄せ(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
    End Sub


    Public Sub DGCSV_DGV_列書式_左寄せ(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
    End Sub

    Public Sub 列書式_金額(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        DGCSV_DGV_列書式_金額(pDGV, p列番号, pStrFG)
    End Sub

    ''' <summary>
    ''' With pStrFG True, each cell is converted with CDec and rewritten as text with thousands
    ''' separators and no decimals, so "1234567" becomes "1,234,567". Cells that fail conversion are
    ''' left as they are. With False, only a display format is set. A missing column returns at
    ''' once.
    ''' </summary>
    Public Sub DGCSV_DGV_列書式_金額(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        '***********************************************************************
        '* Function   Name : DGCSV_DGV_列書式_金額
        '*
        '*             2014/08/19     1.0.0.1 文字列による設定を追加
        '***********************************************************************
        Dim BKI As Integer
        Dim BKD As Decimal
        Dim BKStr As String = ""
        Dim MaxStrLen As Integer
        BKI = 0
        MaxStrLen = 0
        If pDGV.ColumnCount <= p列番号 Then Return

        If pStrFG = True Then
            For BKI = 0 To pDGV.Rows.Count - 1
                Try
                    BKD = CDec(pDGV(p列番号, BKI).Value)
                    BKStr = BKD.ToString("#,##0")
                    pDGV(p列番号, BKI).Value = BKStr
                    If BKStr.Length > MaxStrLen Then MaxStrLen = BKStr.Length
                Catch ex As Exception
                End Try
            Next
        Else
            pDGV.Columns(p列番号).DefaultCellStyle.Format = "#,##0"                         'CSVデータの形式に文字列を整形'

        End If
        ' The width is the longest rewritten text, at least 10 characters, times font size times
        ' 0.7. Example: font 9 and a longest text of 9 characters is raised to 10, giving 63
        ' pixels.
        If MaxStrLen < 10 Then MaxStrLen = 10
        pDGV.Columns(p列番号).Width = CInt(pDGV.Font.Size * MaxStrLen * 0.7)                      '列の幅を整形
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
    End Sub

    Public Sub 列書式_西暦日付(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        DGCSV_DGV_列書式_西暦日付(pDGV, p列番号, pStrFG)
    End Sub

    ''' <summary>
    ''' With pStrFG True, each trimmed 8-character value is sliced into "yyyy/mm/dd", so "20150113"
    ''' becomes "2015/01/13". Other lengths are left unchanged, and digits are not checked. Every
    ''' cell must hold a value, because ToString is called on it.
    ''' </summary>
    Public Sub DGCSV_DGV_列書式_西暦日付(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        Dim Ci As Integer = 0
        Dim BKStr As String = ""
        '=================================
        If pStrFG = True Then
            For Ci = 0 To pDGV.Rows.Count - 1
                BKStr = pDGV(p列番号, Ci).Value.ToString.Trim
                If BKStr.Length = 8 Then
                    pDGV(p列番号, Ci).Value = BKStr.Substring(0, 4) & "/" & BKStr.Substring(4, 2) & "/" & BKStr.Substring(6, 2)
                End If
            Next
        Else
            pDGV.Columns(p列番号).DefaultCellStyle.Format = "####/##/##"        ''CSVデータの形式に文字列を整形
        End If
        ' The fixed width is font size times 10 times 0.9, so font 9 gives 81 pixels.
        pDGV.Columns(p列番号).Width = CInt(pDGV.Font.Size * 10 * 0.9)             '列の幅を整形        2010/05/12
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
    End Sub

    Public Sub 列書式_時刻(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        DGCSV_DGV_列書式_時刻(pDGV, p列番号, pStrFG)
    End Sub

    ''' <summary>
    ''' With pStrFG True, each cell is converted by _AtCom.atCInt, and values from 1 to 240000 are
    ''' rewritten with "##:##:##". The # places drop leading zeros, so 93015 becomes "9:30:15".
    ''' Zero, negatives and larger values keep their text.
    ''' </summary>
    Public Sub DGCSV_DGV_列書式_時刻(ByRef pDGV As DataGridView, ByVal p列番号 As Integer, ByVal pStrFG As Boolean)
        Dim Ci As Integer = 0
        Dim 時刻値 As Integer = 0

        Try
            If pStrFG = True Then
                For Ci = 0 To pDGV.Rows.Count - 1
                    時刻値 = _AtCom.atCInt(pDGV(p列番号, Ci).Value.ToString)
                    ' The range test uses the converted integer, so a cell already rewritten as
                    ' "9:30:15" depends on how _AtCom.atCInt reads that text.
                    If 時刻値 > 0 And 時刻値 <= 240000 Then
                        '有効な時間範囲
                        pDGV(p列番号, Ci).Value = 時刻値.ToString("##:##:##")     'CSVデータの形式に文字列を整形
                    End If
                Next
            Else
                pDGV.Columns(p列番号).DefaultCellStyle.Format = "##:##:##"     ''CSVデータの形式に文字列を整形
            End If
        Catch ex As Exception
            ' On any conversion error the message shows the last integer reached and the method
            ' returns, leaving width and alignment unset; rows before the failure are already
            ' rewritten.
            MsgBox("時刻の書式変換に失敗しました on DGCSV_DGV_列書式_時刻" & vbCrLf & 時刻値 & vbCrLf & ex.Message)
            Exit Sub
        End Try
        ' The fixed width is font size times 8 times 0.9, so font 9 gives CInt(64.8) = 65 pixels.
        pDGV.Columns(p列番号).Width = CInt(pDGV.Font.Size * 8 * 0.9)             '列の幅を整形
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め

    End Sub

    Public Sub 列書式_日時(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        DGCSV_DGV_列書式_日時(pDGV, p列番号)
    End Sub

    ''' <summary>
    ''' Always rewrites every cell through _AtCom.日時整形; there is no display-format mode here. The
    ''' width follows the longest result.
    ''' </summary>
    Public Sub DGCSV_DGV_列書式_日時(ByRef pDGV As DataGridView, ByVal p列番号 As Integer)
        Dim CR As Integer = 0
        Dim 最大桁数 As Integer = 0
        Dim 項目長 As Integer = 0
        Dim BKStr As String = ""
        '=================================
        Try
            For CR = 0 To pDGV.Rows.Count - 1
                ' CStr turns the cell value into the string that 日時整形 expects; the result replaces
                ' the cell value.
                BKStr = _AtCom.日時整形(CStr(pDGV(p列番号, CR).Value))                       'CSVデータの形式に文字列を整形
                pDGV(p列番号, CR).Value = BKStr
                項目長 = BKStr.Length
                If 最大桁数 < 項目長 Then
                    最大桁数 = 項目長
                End If
            Next
        Catch ex As Exception
            ' On failure, rows before CR are already rewritten, and the method returns without
            ' setting width or alignment.
            MsgBox("日時の書式変換に失敗しました on DGCSV_DGV_列書式_時刻" & vbCrLf & pDGV(p列番号, CR).Value & vbCrLf & ex.Message)
            Exit Sub     'エラーの為終了
        End Try

        ' Example: a longest result of 19 characters at font 9 gives CInt(153.9) = 154 pixels.
        pDGV.Columns(p列番号).Width = CInt(pDGV.Font.Size * 最大桁数 * 0.9)             '列の幅を整形
        pDGV.Columns(p列番号).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
    End Sub

    Public Sub 列追加(ByRef pDGV As DataGridView, ByVal p列名 As String)
        DGCSV_DGV_列追加(pDGV, p列名)
    End Sub

    ''' <summary>
    ''' Appends one unbound text column whose Name and HeaderText both equal p列名; it sets no
    ''' DataPropertyName, unlike SetCols.
    ''' </summary>
    Public Sub DGCSV_DGV_列追加(ByRef pDGV As DataGridView, ByVal p列名 As String)
        Dim NewDGVTextBoxColumn = New DataGridViewTextBoxColumn

        NewDGVTextBoxColumn.Name = p列名
        NewDGVTextBoxColumn.HeaderText = p列名
        pDGV.Columns.Add(NewDGVTextBoxColumn)
    End Sub

    Public Sub 列挿入(ByRef pDGV As DataGridView, ByVal p列名 As String, ByVal p挿入位置 As Integer)
        DGCSV_DGV_列挿入(pDGV, p列名, p挿入位置)
    End Sub
    ''' <summary>
    ''' Inserts at p挿入位置, which must be from 0 to the current column count.
    ''' </summary>
    Public Sub DGCSV_DGV_列挿入(ByRef pDGV As DataGridView, ByVal p列名 As String, ByVal p挿入位置 As Integer)
        Dim NewDGVTextBoxColumn = New DataGridViewTextBoxColumn
        NewDGVTextBoxColumn.Name = p列名
        NewDGVTextBoxColumn.HeaderText = p列名
        pDGV.Columns.Insert(p挿入位置, NewDGVTextBoxColumn)
    End Sub

    Public Function 項目表示順調整(ByRef pSrcArr() As String, ByRef pDstArr() As String) As Integer
        Return DGCSV_DGV_項目表示順調整(pSrcArr, pDstArr)
    End Function

    Public Function DGCSV_DGV_項目表示順調整(ByRef pSrcArr() As String, ByRef pDstArr() As String) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_項目表示順調整
        '*
        '***********************************************************************
        Dim 項目リスト(0) As Integer            '変換配列

        項目リスト(0) = 0
        ' With the one-entry order {0}, a destination of length 1 gets pSrcArr(0), and a longer
        ' one takes the positional-copy branch, so this amounts to a copy by position.
        Return DGCSV_DGV_項目表示順調整(項目リスト, pSrcArr, pDstArr)
    End Function

    Public Function 項目表示順調整(ByRef CSV表示順番() As Integer, ByRef pSrcArr() As String, ByRef pDstArr() As String) As Integer
        Return DGCSV_DGV_項目表示順調整(CSV表示順番, pSrcArr, pDstArr)
    End Function

    ''' <summary>
    ''' When the order has at least as many entries as pDstArr, each slot takes
    ''' pSrcArr(order(slot)). Example: order {2,0,1} and source {"a","b","c"} give {"c","a","b"}. A
    ''' shorter order is ignored and fields are copied by position. pDstArr must already be sized,
    ''' pSrcArr must cover every index used, and the result is always 1.
    ''' </summary>
    Public Function DGCSV_DGV_項目表示順調整(ByRef CSV表示順番() As Integer, ByRef pSrcArr() As String, ByRef pDstArr() As String) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_項目表示順調整
        '*
        '***********************************************************************
        Dim CR As Integer               'Loop Work

        If CSV表示順番.Length >= pDstArr.Length Then
            For CR = 0 To pDstArr.Length - 1    '表示用フィールド数配列数　分繰り返す
                pDstArr(CR) = pSrcArr(CSV表示順番(CR))
            Next
        Else
            '変換配列が　表示用フィールド数配列数に満たない
            For CR = 0 To pDstArr.Length - 1    '表示用フィールド数配列数　分繰り返す
                pDstArr(CR) = pSrcArr(CR)
            Next
        End If
        Return 1
    End Function


    Public Sub 列データ型推定調整(ByRef pDGV As DataGridView)
        DGCSV_DGV_列データ型推定調整(pDGV)
    End Sub

    ''' <summary>
    ''' Guesses each column from its sampled cells and sets alignment only. H and S go left; D, T
    ''' and C go right; L and any other code leave the current alignment, so the alignment set
    ''' during loading stays.
    ''' </summary>
    Public Sub DGCSV_DGV_列データ型推定調整(ByRef pDGV As DataGridView)
        Dim CR As Integer
        Dim BkCal As String
        For CR = 0 To pDGV.ColumnCount - 1
            BkCal = DGCSV_DGV_データ型推定(pDGV, CR)
            Select Case BkCal
                Case "H"
                    pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
                Case "D"
                    pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                Case "T"
                    pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                Case "C"
                    pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     '右詰め
                Case "S"
                    pDGV.Columns(CR).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft     '左詰め
            End Select
        Next
    End Sub

    Public Function 列データ型推定取得(ByRef pDGV As DataGridView) As String()
        Return DGCSV_DGV_列データ型推定取得(pDGV)
    End Function
    Public Function DGCSV_DGV_列データ型推定取得(ByRef pDGV As DataGridView) As String()
        Dim CR As Integer
        Dim DGV_データ型() As String = {}

        For CR = 0 To pDGV.ColumnCount - 1
            ' The array grows by one per column, giving one code per column in index order; a grid
            ' with no columns returns the empty initial array.
            ReDim Preserve DGV_データ型(CR)
            DGV_データ型(CR) = DGCSV_DGV_データ型推定(pDGV, CR)
        Next

        Return DGV_データ型
    End Function


    Public Function データ型推定(ByRef pDGV As DataGridView, ByVal pColNo As Integer, Optional ByVal p探索Max As Integer = 100) As String
        Return DGCSV_DGV_データ型推定(pDGV, pColNo, p探索Max)
    End Function

    ''' <summary>
    ''' Samples rows 0 through min(p探索Max, RowCount - 1), so up to 101 rows by default. Each cell
    ''' passes through _AtCom.atNull補正 and CStr and is trimmed before classification.
    ''' </summary>
    Public Function DGCSV_DGV_データ型推定(ByRef pDGV As DataGridView, ByVal pColNo As Integer, Optional ByVal p探索Max As Integer = 100) As String
        '******************************************************************************
        Dim StrArr() As String
        Dim DatCR As Integer
        Dim SCHMax As Integer

        ' With no rows, SCHMax is -1, StrArr is empty, and the classifier returns "S".
        If p探索Max > pDGV.RowCount - 1 Then
            SCHMax = pDGV.RowCount - 1
        Else
            SCHMax = p探索Max
        End If

        ReDim StrArr(SCHMax)

        For DatCR = 0 To SCHMax
            StrArr(DatCR) = Trim(CStr(_AtCom.atNull補正(pDGV(pColNo, DatCR).Value)))
        Next

        Return DGCSV_文字配列データ型推定(StrArr)
    End Function

    Public Function 文字配列データ型推定(ByRef pStrArr() As String) As String
        Return DGCSV_文字配列データ型推定(pStrArr)
    End Function

    ''' <summary>
    ''' Folds a sample of strings into one column code. Example: {"20150113","20141231"} gives "D";
    ''' {"12","345"} gives "L"; {"A01","B02"} gives "H"; {"1,200","35"} gives "C".
    ''' </summary>
    Public Function DGCSV_文字配列データ型推定(ByRef pStrArr() As String) As String
        Dim TestStr As String = ""
        Dim 桁数, 最終桁数, フィールドの型, フィールドの型推定完了 As Integer
        Dim FLG_U, FLG_D, FLG_M, FLG_桁一致 As Boolean
        Dim ゼロ数, 空白数 As Integer
        Dim FLG_日付 As Boolean
        桁数 = -1
        最終桁数 = -1
        ' FLG_D and FLG_M stay True only while every value seen is "0" or blank, and FLG_桁一致 stays
        ' True only while every non-blank, non-zero value has the same length.
        FLG_桁一致 = True
        FLG_D = True
        FLG_M = True
        ゼロ数 = 0
        空白数 = 0
        FLG_U = True
        フィールドの型推定完了 = 0
        フィールドの型 = 0
        FLG_日付 = True

        For F1 As Integer = 0 To pStrArr.Length - 1
            '*******************************
            'データのマスク処理開始
            TestStr = pStrArr(F1).Trim
            ' "0" and blank values are counted but change neither the class nor the length
            ' tracking, so a column of codes with some zeros is judged by its other values.
            If TestStr = "0" Or TestStr = "" Then
                If TestStr = "0" Then ゼロ数 += 1                 'ゼロのカウンター
                If TestStr = "" Then 空白数 += 1                  '空白のカウンター
            Else
                FLG_D = False
                FLG_M = False
                ' Precedence across values: 型_文字列 is final once seen. 型_金額 and 型_コード replace
                ' each other, so the last of them wins. 型_整数 holds only while nothing else has
                ' been seen.
                Select Case DGCSV_文字配列中のデータ型を推定(TestStr)
                    Case 型_文字列          '文字列だぞ
                        フィールドの型推定完了 = 型_文字列
                        GoTo RT_D1
                    Case 型_金額          'C NULL 禁止
                        If フィールドの型推定完了 = 型_文字列 Then GoTo RT_D1       '文字列だぞ
                        フィールドの型推定完了 = 型_金額
                        GoTo RT_D1
                    Case 型_コード          'DATE H NULL 禁止
                        If フィールドの型推定完了 = 型_文字列 Then GoTo RT_D1      '文字列だぞ
                        フィールドの型推定完了 = 型_コード
                        GoTo RT_D1
                    Case 型_整数
                        If フィールドの型推定完了 <> 型_文字列 _
                                    And フィールドの型推定完了 <> 型_金額 _
                                    And フィールドの型推定完了 <> 型_コード Then
                            フィールドの型推定完了 = 型_整数
                        End If
                End Select
            End If
RT_D1:
            ' The date range test runs for every sampled value, blanks and zeros included, and one
            ' value outside 19800101 to 20500101 rules out "D".
            If _AtCom.atCInt(TestStr) > 20500101 Or _AtCom.atCInt(TestStr) < 19800101 Then FLG_日付 = False         '日付の場合は最大最小をしぼることもできる

            '******************************************************************************************************
            If FLG_U Then
                '------------------------------------------------------------------------------------
                '最初の有効データの桁数を記録する
                '
                If TestStr = "0" Or TestStr = "" Then Continue For
                桁数 = TestStr.Length
                最終桁数 = 桁数
                ' The first value that is neither blank nor "0" sets the reference length; later
                ' values are compared with the previous one, and any difference clears FLG_桁一致.
                FLG_U = False

            Else

                If TestStr = "0" Or TestStr = "" Or 最終桁数 < 0 Then
                    ' 何もしない
                Else
                    'データがある場合
                    桁数 = TestStr.Length
                    If 桁数 <> 最終桁数 Then
                        FLG_桁一致 = False
                    End If
                    最終桁数 = 桁数

                End If

            End If

        Next

        '------------------------------------------------------------------------------
        'データタイプの戻し
        If FLG_M = True And ゼロ数 = 0 Then
            ' All values blank, or no values at all, gives "S"; all values "0" or blank with at
            ' least one "0" gives "C" in the next branch.
            Return "S"                          '文字列
        ElseIf FLG_D = True Then
            Return "C"
        ElseIf FLG_桁一致 = True Then
            'コードの可能性あり
            If 桁数 = 8 Then
                ' Equal 8-character lengths are checked for dates first: digits-only values in the
                ' date range give "D", otherwise "H".
                If フィールドの型推定完了 = 型_整数 Then
                    If FLG_日付 Then
                        Return "D"
                    Else
                        Return "H"
                    End If
                ElseIf フィールドの型推定完了 = 型_コード Then
                    Return "H"
                Else
                    If フィールドの型推定完了 = 型_金額 Then
                        Return "C"
                    Else
                        '　文字列
                        Return "S"
                    End If
                End If
            Else
                ' Equal lengths other than 8: digits or codes give "H", money gives "C", and text
                ' gives "S".
                If フィールドの型推定完了 = 型_整数 Or フィールドの型推定完了 = 型_コード Then
                    Return "H"
                Else
                    If フィールドの型推定完了 = 型_金額 Then
                        Return "C"
                    Else
                        '　文字列
                        Return "S"
                    End If
                End If
            End If
        ElseIf フィールドの型推定完了 = 型_整数 Then
            ' Differing lengths: digits only gives "L", money gives "C", anything else gives "S".
            Return "L"
        Else
            If フィールドの型推定完了 = 型_金額 Then Return "C"
            '　文字列
            Return "S"
        End If
    End Function

    Public Function データ型名(ByVal pデータ型コード As String) As String
        Return DGCSV_DGV_データ型名(pデータ型コード)
    End Function
    ''' <summary>
    ''' Display names for the guesser's codes; L, R, N, E and any other code get the fallback name.
    ''' </summary>
    Public Function DGCSV_DGV_データ型名(ByVal pデータ型コード As String) As String
        Select Case pデータ型コード
            Case "H" : Return "コード"
            Case "D" : Return "日付"
            Case "T" : Return "時刻"
            Case "C" : Return "金額"
            Case "S" : Return "文字列"
            Case Else : Return "未定"
        End Select
    End Function

    ''' <summary>
    ''' Classifies one trimmed value by the characters it contains. A minus counts as a sign only at
    ''' position 0; elsewhere it counts as another symbol. Comma, period and backslash mark
    ''' separators; ASCII letters set the letter flag; anything else, including inner spaces and
    ''' full-width characters, is another symbol.
    ''' </summary>
    Private Function DGCSV_文字配列中のデータ型を推定(ByVal pStr As String) As Integer
        '***********************************************************************
        '* Function   Name : DGCSV_文字配列中のデータ型を推定
        '*
        '* Creation Date/Ver : 2015/ 1/14        1.0.0.0
        '*
        '***********************************************************************
        Dim I As Integer
        Dim WKStr As String
        Dim FLG1 As Boolean = False     '数字　True:あり
        Dim Flg_Ten As Boolean = False  'カンマ・ピリオド・円記号　True:あり
        Dim Flg_minus As Boolean = False  'マイナス  True:あり
        Dim Flg_Other As Boolean = False  '数字・記号以外　True:あり
        Dim Flg_Alph As Boolean = False  'アルファベット

        pStr = pStr.Trim
        For I = 0 To pStr.Length - 1     '文字長分
            WKStr = pStr.Substring(I, 1)
            Select Case WKStr
                Case "0" To "9"
                    FLG1 = True
                Case "-"
                    If I = 0 Then
                        Flg_minus = True
                    Else
                        Flg_Other = True
                    End If
                Case ",", ".", "\"
                    Flg_Ten = True
                Case Else
                    If WKStr >= "A" And WKStr <= "Z" Then
                        Flg_Alph = True     ' 大文字
                    ElseIf WKStr >= "a" And WKStr <= "z" Then
                        Flg_Alph = True     ' 小文字
                    Else
                        Flg_Other = True    '記号文字
                    End If

            End Select
        Next

        If FLG1 = True And Flg_minus = False And Flg_Ten = False And Flg_Alph = False And Flg_Other = False Then
            'Integer型
            Return 型_整数   'フィールドの型
        End If
        ' A value needs at least one digit to be money or an integer, so "-" or "," alone falls
        ' through to 型_文字列.
        If FLG1 = True And (Flg_minus = True Or Flg_Ten = True) And Flg_Alph = False And Flg_Other = False Then
            'Currency型
            Return 型_金額   'フィールドの型
        End If
        ' Letters alone are enough for 型_コード, so "ABC" qualifies, but any sign or separator rules
        ' it out.
        If (FLG1 = True Or Flg_Alph = True) And Flg_minus = False And Flg_Ten = False And Flg_Other = False Then
            'コード型
            Return 型_コード   'フィールドの型
        End If
        Return 型_文字列   'フィールドの型
    End Function

    ''' <summary>
    ''' Wrapper; 1 means every checked cell passed or there was nothing to check, and -1 means a
    ''' message was shown.
    ''' </summary>
    Public Function DataGrid_CodeMaskCk(ByRef pDGV As DataGridView, ByVal pOrgMask As String) As Integer
        Return DGCSV_AtDataGrid_CodeMaskCk(pDGV, pOrgMask)
    End Function
    '***********************************************************************
    '* Function   Name : DGCSV_AtDataGrid_CodeMaskCk
    '*
    '* Creation Date/Ver : 2013/01/28     1.0.0.0
    '*
    '* 機能説明 : データグリッドの文字列長のチェック
    '*                 DataGridのDataオンリー
    '*
    '* [ 引数 ] pDGV    Data Grid
    '*
    '* [ 返り値 ]  1 = 正常   -1  = エラー
    '*
    '***********************************************************************
    Public Function DGCSV_AtDataGrid_CodeMaskCk(ByRef pDGV As DataGridView, ByVal pOrgMask As String) As Integer
        Dim bkI As Integer
        Dim bkK As Integer
        Dim bkStr As String
        Dim bkZ, bkI1 As Integer
        Dim bkStr1 As String
        Dim bkMaskZ As Integer = 0
        Dim AtCodeMaskCk() As AtCodeMaskCktype = Nothing
        '****************************
        bkMaskZ = 0
        bkZ = 0
        bkI1 = 0
        bkStr1 = ""
        ' Checks and rewrites grid cells column by column against the entries of the mask string;
        ' the first failing cell stops the whole check.
        pOrgMask = pOrgMask.Trim

        ' A blank mask returns success without touching the grid.
        If pOrgMask = "" Then Return 1
        ' The count includes entries that could not be parsed, so any entry present sends the
        ' check into the loop.
        bkMaskZ = AtCodeMaskck_解析(pOrgMask, AtCodeMaskCk)
        If bkMaskZ < 1 Then Return 1                    'チェック対象がない場合


        '====================================================================
        '** チェックマスク設定
        '
        Try
            ' The outer loop goes over mask entries and the inner loop over rows; cells checked
            ' before a failure have already been rewritten with their converted text.
            For bkK = 0 To AtCodeMaskCk.Length - 1
                bkZ = bkK
                For bkI = 0 To pDGV.Rows.Count - 1
                    bkI1 = bkI
                    bkStr = CStr(pDGV(AtCodeMaskCk(bkK).列番号, bkI).Value)
                    bkStr1 = bkStr
                    ' Conversion happens before the length test, so lengths count converted
                    ' characters. Example: a 5-character full-width value with flag "H" is
                    ' narrowed before being measured.
                    If AtCodeMaskCk(bkK).半角FG = "1" Or AtCodeMaskCk(bkK).半角FG = "H" Then bkStr = StrConv(bkStr, vbNarrow).Trim.ToUpper
                    If AtCodeMaskCk(bkK).半角FG = "2" Or AtCodeMaskCk(bkK).半角FG = "Z" Then bkStr = StrConv(bkStr, vbWide).Trim
                    '**
                    If AtCodeMaskCk(bkK).桁数 <> bkStr.Length And AtCodeMaskCk(bkK).桁数 > 0 Then
                        MessageBox.Show(AtCodeMaskCk(bkK).列番号 & " 列目の桁数が違います。 " & vbCrLf & vbCrLf & "行番号=" & bkI + 1 & vbCrLf & "列名称={ " & pDGV.Columns(AtCodeMaskCk(bkK).列番号).HeaderText & " }" & vbCrLf & "正しい桁数=" & AtCodeMaskCk(bkK).桁数 & vbCrLf & "現在の桁数=" & bkStr.Length & vbCrLf & vbCrLf & "項目内容={ " & bkStr & " }" & vbCrLf & "CkMask=" & pOrgMask, "マスタ編集", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return -1
                    End If
                    ' A blank value is accepted only when no length is required; otherwise the
                    ' regex must match the converted text.
                    If AtCodeMaskCk(bkK).桁数 < 1 And bkStr.Trim = "" Then

                    Else
                        Dim RegularEx As New System.Text.RegularExpressions.Regex(AtCodeMaskCk(bkK).Mask)
                        If RegularEx.IsMatch(bkStr) = False Then
                            MessageBox.Show(AtCodeMaskCk(bkK).列番号 & " 列目の項目に不正な文字が含まれています。" & vbCrLf & vbCrLf & "行番号=" & bkI + 1 & vbCrLf & "列名称={ " & pDGV.Columns(AtCodeMaskCk(bkK).列番号).HeaderText & " }" & vbCrLf & "項目内容={ " & bkStr & " }" & vbCrLf & "CkMask=" & pOrgMask, "編集", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return -1
                        End If
                    End If
                    ' A passing cell is written back in its converted form, so the grid ends up
                    ' normalised for every cell checked before any failure.
                    pDGV(AtCodeMaskCk(bkK).列番号, bkI).Value = bkStr
                Next
            Next
            Return 1
        Catch ex As Exception
            ' Any unexpected error, such as a column index outside the grid, reports the last mask
            ' entry, row and raw text reached, then returns -1.
            MessageBox.Show("データグリッド文字種  チェックエラー（想定外）on DGCSV_AtDataGrid_CodeMaskCk" & vbCrLf & vbCrLf & "bkK=" & bkZ & vbCrLf & "bkI=" & bkI1 & vbCrLf & "内容={ " & bkStr1 & " }" & vbCrLf & vbCrLf & "CkMask=" & pOrgMask, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Splits on CommonUtilities.c項目区切 and then each entry on "~" into column~flag~length~mask.
    ''' Example: "3~H~5~^[0-9A-Z]+$" gives column 3, flag "H", length 5 and that pattern. Parts
    ''' after the fourth are dropped, so a mask containing "~" is cut short. Val turns non-numeric
    ''' column or length text into 0.
    ''' </summary>
    Private Function AtCodeMaskck_解析(ByVal pOrgMask1 As String, ByRef pAtCodeMaskCk() As AtCodeMaskCktype) As Integer
        Dim bkI As Integer
        Dim bkStr() As String = Split(pOrgMask1, CommonUtilities.c項目区切)
        Dim Tmp() As String
        For bkI = 0 To bkStr.Length - 1
            ReDim Preserve pAtCodeMaskCk(bkI)
            Try
                Tmp = Split(bkStr(bkI), "~")
                ' An entry with fewer than four parts stays in the array with 列番号 -1 and still
                ' counts in the returned length.
                If Tmp.Length < 4 Then
                    pAtCodeMaskCk(bkI).列番号 = -1
                    Continue For
                End If
                pAtCodeMaskCk(bkI).列番号 = CInt(Val(Tmp(0)))                 '列番号
                pAtCodeMaskCk(bkI).半角FG = Tmp(1).Trim.ToUpper         '半角指定
                pAtCodeMaskCk(bkI).桁数 = CInt(Val(Tmp(2)))                   '桁数指定
                pAtCodeMaskCk(bkI).Mask = Tmp(3)                        'マスク文字列
            Catch ex As Exception
            End Try
        Next
        Return pAtCodeMaskCk.Length
    End Function

    ''' <summary>
    ''' One parsed entry from DGCSV_汎用一覧選択構文解析; only 列番号 is read by the colouring method.
    ''' </summary>
    Public Structure DGCSV_汎用一覧選択type
        ''' <summary>
        ''' Zero-based index of the column that DGCSV_汎用一覧選択列タイトル色設定 highlights.
        ''' </summary>
        Dim 列番号 As Integer               '主たる比較対象列
        ''' <summary>
        ''' Second "~" field, read through Val, so non-numeric text gives 0.
        ''' </summary>
        Dim 含む列番号 As Integer           '補足する列
        ''' <summary>
        ''' Third "~" field, trimmed.
        ''' </summary>
        Dim Select文 As String             'Select分where条件
        ''' <summary>
        ''' Fourth "~" field, trimmed.
        ''' </summary>
        Dim 結果セットリスト As String     '結果セットリスト
    End Structure

    Public Function 汎用一覧選択構文解析(ByRef pDGCSV_汎用一覧選択() As DGCSV_汎用一覧選択type, ByVal p書式指定文字列 As String) As Integer
        Return DGCSV_汎用一覧選択構文解析(pDGCSV_汎用一覧選択, p書式指定文字列)
    End Function
    ''' <summary>
    ''' Keeps only entries with exactly four "~" parts, packed from index 0, and returns how many
    ''' were kept. Example: "2~0~x~y" gives one entry with column 2, second column 0, and texts "x"
    ''' and "y". A blank string, or one with no valid entry, returns 0 and leaves the caller's array
    ''' as it was.
    ''' </summary>
    Public Function DGCSV_汎用一覧選択構文解析(ByRef pDGCSV_汎用一覧選択() As DGCSV_汎用一覧選択type, ByVal p書式指定文字列 As String) As Integer

        Dim bkI As Integer
        Dim SYOU() As String = Split(p書式指定文字列, CommonUtilities.c項目区切)
        Dim Tmp() As String
        Dim CR As Integer = 0
        Tmp = Nothing

        If p書式指定文字列.Trim = "" Then Return 0

        CR = 0
        For bkI = 0 To SYOU.Length - 1
            Tmp = Split(SYOU(bkI), "~")
            If Tmp.Length = 4 Then
                ' ReDim Preserve resizes the caller's array to the kept count, so after a
                ' successful parse it holds exactly CR entries.
                ReDim Preserve pDGCSV_汎用一覧選択(CR)
                pDGCSV_汎用一覧選択(CR).列番号 = CInt(Val(Tmp(0)))                 '列番号
                pDGCSV_汎用一覧選択(CR).含む列番号 = CInt(Val(Tmp(1)))                 '列番号
                pDGCSV_汎用一覧選択(CR).Select文 = Tmp(2).Trim            'SQLSELECT
                pDGCSV_汎用一覧選択(CR).結果セットリスト = Tmp(3).Trim    '結果セットリスト
                CR += 1
            End If
        Next
        Return CR
    End Function


    Public Sub 汎用一覧選択列タイトル色設定(ByRef pDGV As DataGridView, ByRef pDGCSV_汎用一覧選択() As DGCSV_汎用一覧選択type)
        DGCSV_汎用一覧選択列タイトル色設定(pDGV, pDGCSV_汎用一覧選択)
    End Sub
    ''' <summary>
    ''' Resets every column background, then highlights each column named by an entry's 列番号. A
    ''' Nothing array makes the Length access below throw, and the handler returns before any colour
    ''' changes.
    ''' </summary>
    Public Sub DGCSV_汎用一覧選択列タイトル色設定(ByRef pDGV As DataGridView, ByRef pDGCSV_汎用一覧選択() As DGCSV_汎用一覧選択type)
        Try
            If pDGCSV_汎用一覧選択.Length > 0 Then

            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Dim CR As Integer
        '複数ポイントの場合の色設定
        For CR = 0 To pDGV.ColumnCount - 1
            pDGV.Columns(CR).DefaultCellStyle.BackColor = _AtCom.gColor白
        Next

        ' 保留色 is never assigned and holds the default Color value. Alternating-row style is
        ' applied before column style, so clearing it lets the column highlight show on every row;
        ' with no entries, AliceBlue banding returns.
        Dim 保留色 As Color
        If pDGCSV_汎用一覧選択.Length > 0 Then
            pDGV.AlternatingRowsDefaultCellStyle.BackColor = 保留色
        Else
            pDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        End If
        Dim I, J As Integer
        ' A column is highlighted when any entry names it; entries with numbers outside the grid
        ' match no column and change nothing.
        For I = 0 To pDGV.ColumnCount - 1
            For J = 0 To pDGCSV_汎用一覧選択.Length - 1
                If pDGCSV_汎用一覧選択(J).列番号 = I Then
                    '比較列
                    pDGV.Columns(I).DefaultCellStyle.BackColor = _AtCom.gColor薄黄
                End If
            Next
        Next

    End Sub


End Class
