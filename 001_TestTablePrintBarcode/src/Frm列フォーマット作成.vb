' Turns the form's 15 rows of column settings into a single format string, shows it in TxtAns and
' copies it to the clipboard. All列フォーマット作成 loops over the rows and calls 列フォーマット作成 for each one.
' That method reads the row's controls through the pv accessors, which find each control by its
' name plus a two-digit row suffix. Rows with a blank column number are skipped, and the trailing
' separator is removed before the result is quoted.
Option Explicit On
Option Strict On

Public Class Frm列フォーマット作成
    ''' <summary>
    ''' The rows are numbered 00 to 14, so the form must have controls named with each of those
    ''' suffixes.
    ''' </summary>
    Const c行Max As Integer = 15  'フォーム上の行の数


    'イベント領域---------------------------------------------------------------------------------------
    Private Sub Frm列フォーマット作成_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim w, h As Integer
        w = SystemInformation.WorkingArea.Width
        h = SystemInformation.WorkingArea.Height
        ' The division gives a Double, and CInt rounds it to the nearest integer to centre the
        ' form in the working area.
        Me.Location = New Point(CInt((w - Me.Width) / 2), CInt((h - Me.Height) / 2))
        Call クリア()
    End Sub
    Private Sub btn作成_Click(sender As System.Object, e As System.EventArgs) Handles btn作成.Click
        Dim s As String
        s = All列フォーマット作成()
        TxtAns.Text = s
        ' The result always holds at least the two quote characters, so the clipboard is never
        ' given an empty string.
        Clipboard.SetText(s)
    End Sub
    Private Sub btn画面クリア_Click(sender As System.Object, e As System.EventArgs) Handles btn画面クリア.Click
        Call クリア()
    End Sub
    Private Sub btn終了_Click(sender As System.Object, e As System.EventArgs) Handles btn終了.Click
        Me.Close()
    End Sub
    Private Sub クリア()
        TxtAns.Text = ""
        For i As Integer = 0 To c行Max - 1
            pvCmb列番号(i).Text = ""
            pvCmbDataType(i).Text = ""
            pvChk合計(i).Checked = False
            ' The decimal digits are reset to "0", not left blank.
            pvCmb少数桁数(i).Text = "0"
        Next
    End Sub

    Private Function All列フォーマット作成() As String
        Dim s As String = ""

        For n As Integer = 0 To c行Max - 1
            s = s & 列フォーマット作成(n)
        Next
        ' Example: "1/S, 3/I/1, " is trimmed to "1/S, 3/I/1,", then the comma is cut, giving "1/S,
        ' 3/I/1" before quoting.
        s = atStrRightIsDell(s.Trim(), ",")
        '-----ケツの", "（ｶﾝﾏと空白）を消す

        s = """" & s & """"
        Return s
    End Function
    Private Function 列フォーマット作成(ByVal pLno As Integer) As String
        Dim s, sFormat As String
        s = ""
        sFormat = ""
        '-----列番号取り出し
        s = pvCmb列番号(pLno).Text.Trim()
        ' A blank column number skips the whole row, whatever its other fields hold.
        If s = "" Then Return ""  '----------------------------- 行がブランクならリターン
        sFormat = s & "/"
        '-----データタイプ取り出し
        s = pvCmbDataType(pLno).Text.ToUpper().Trim
        Select Case s
            Case "文字"
                sFormat &= "S"
            Case "整数"
                sFormat &= "I/"
                '-----合計
                If pvChk合計(pLno).Checked Then
                    sFormat &= "1"
                Else
                    sFormat &= "0"
                End If
            Case "通貨"
                sFormat &= "C/"
                '-----合計
                If pvChk合計(pLno).Checked Then
                    sFormat &= "1/"
                Else
                    sFormat &= "0/"
                End If
                '-----少数桁数
                s = pvCmb少数桁数(pLno).Text.ToUpper().Trim
                ' A blank digit count becomes 0, and the text is not otherwise checked.
                If s = "" Then s = "0"
                sFormat &= s
            Case "日付"
                sFormat &= "D"
            Case "JAN8"
                sFormat &= "B8"
            Case "JAN13"
                sFormat &= "B13"
            Case "CODE39"
                sFormat &= "B39"
            Case "QRCODE"
                sFormat &= "QR"
            Case Else
                ' An unknown type leaves a single space after the slash, e.g. "5/ ".
                sFormat &= " "

        End Select
        Return sFormat & ", "
    End Function

    Private Function pvCmb列番号(ByVal index As Integer) As ComboBox
        ' Only direct children of the form are found by name, and a missing name makes the later
        ' .Text access fail.
        Return CType(Me.Controls("Cmb列番号" & pvNo(index)), ComboBox)
    End Function
    Private Function pvCmbDataType(ByVal index As Integer) As ComboBox
        Return CType(Me.Controls("CmbDataType" & pvNo(index)), ComboBox)
    End Function
    Private Function pvChk合計(ByVal index As Integer) As CheckBox
        Return CType(Me.Controls("Chk合計" & pvNo(index)), CheckBox)
    End Function
    Private Function pvCmb少数桁数(ByVal index As Integer) As ComboBox
        Return CType(Me.Controls("Cmb少数桁数" & pvNo(index)), ComboBox)
    End Function

    Private Function pvNo(ByVal pIndex As Integer) As String
        ' Example: 3 gives "003", then "03"; 14 gives "0014", then "14".
        Return atStrRight("00" & pIndex.ToString(), 2)
    End Function

    Private Function atStrRight(ByVal pSrc As String, ByVal n As Integer) As String
        '----------------------------------------------------------------------------文字右からnチャー取出し
        If n < 0 Then Return ""
        If pSrc.Length < n Then Return pSrc
        atStrRight = pSrc.Substring(pSrc.Length - n, n)
    End Function
    Private Function atStrRightIsDell(ByVal pSrc As String, ByVal pDls As String) As String
        '------------------------------------------------------------------------------文字右が指定の文字なら向う指定文字数を消す
        If atStrRight(pSrc, pDls.Length).ToUpper = pDls.ToUpper Then
            atStrRightIsDell = atStrRightDell(pSrc, pDls.Length)
        Else
            atStrRightIsDell = pSrc
        End If
    End Function
    Private Function atStrRightDell(ByVal pSrc As String, ByVal n As Integer) As String
        '------------------------------------------------------------------------------文字右からnチャー消す
        If n < 0 Then Return pSrc
        ' If n is longer than the string, the result is empty.
        If pSrc.Length < n Then Return ""
        atStrRightDell = pSrc.Substring(0, pSrc.Length - n)
    End Function
End Class
