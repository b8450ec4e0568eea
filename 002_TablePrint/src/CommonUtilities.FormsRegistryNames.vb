' Shared helpers for a WinForms program that read settings from the current user's registry, title
' and place forms, print a screen capture of a form, show status text, and clean up strings. The
' registry overloads each trim and join their parts into one key path, then hand it to
' ReadRegistryOrDefault, which falls back to the caller's default. AtFormHardCopy and
' CapturePrintPage pass the form to print through the OwnerForm field, so the field must be set
' before Print is called. The string helpers delegate length and cutting to atGetLengthSJis,
' atStrLeft and atCutString.
Partial Public Class CommonUtilities

    Public Const c項目Max As Integer = 15
    Public Const cCmb項目max As Integer = 30

    ''' <summary>
    ''' Holds the form being printed, but only while AtFormHardCopy runs, because the PrintPage
    ''' handler receives only the sender and event arguments.
    ''' </summary>
    Dim OwnerForm As Form
    Public gColor白 As Color = Color.White
    Public gColor薄黄 As Color = Color.LightYellow

    Private Function ReadRegistryValue(appName As String, section As String, subSection As String, valueName As String, defaultValue As Object) As Object
        ' Each part is trimmed and joined with a backslash, so "App ", "Sec" and "Sub" become the
        ' relative path "App\Sec\Sub".
        Return ReadRegistryValue(appName.Trim + "\" + section.Trim + "\" + subSection.Trim, valueName, defaultValue)
    End Function
    Private Function ReadRegistryValue(appName As String, section As String, valueName As String, defaultValue As Object) As Object
        Return ReadRegistryValue(appName.Trim + "\" + section.Trim, valueName, defaultValue)
    End Function
    Private Function ReadRegistryValue(appName As String, valueName As String, defaultValue As Object) As Object
        ' The path is relative to HKEY_CURRENT_USER, because ReadRegistryOrDefault opens it from
        ' Registry.CurrentUser.
        Dim keyPath = "Software\At\" + appName.Trim
        Return ReadRegistryOrDefault(keyPath, valueName, defaultValue)
    End Function
    Private Function ReadRegistryOrDefault(keyPath As String, valueName As String, defaultValue As Object) As Object
        Try
            Dim value As Object, regKey As Microsoft.Win32.RegistryKey
            ' OpenSubKey returns Nothing when the key is missing, so the GetValue call below
            ' throws NullReferenceException, and the Catch turns that into the default value.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)
            value = regKey.GetValue(valueName)
            regKey.Close()


            ' Only string values are trimmed; numbers and other types are returned unchanged.
            If TypeOf value Is String Then
                value = CStr(value).Trim()
            End If

            ' A key that exists but has no such value gives Nothing, which also falls back to the
            ' default.
            If value Is Nothing Then
                ReadRegistryOrDefault = defaultValue
            Else
                ReadRegistryOrDefault = value
            End If

        Catch ex As NullReferenceException
            ReadRegistryOrDefault = defaultValue
        End Try

    End Function

    Public Sub atフォームタイトル表示(ByRef pMe As Form, pTitle As String, Optional p更新日時FG As Boolean = False, Optional pAddInfo As String = "")

        Dim aVer = My.Application.Info.Version
        Dim aDt As Date
        If pTitle.Trim = "" Then
            pTitle = pMe.Name
        End If

        If pAddInfo.Trim <> "" Then
            pMe.Text = "【 " & pAddInfo & " 】   " & pTitle & "   Ver " & aVer.Major & ". " & aVer.Minor & ". " & aVer.Build & ". " & aVer.Revision & "  "
        Else
            pMe.Text = pTitle & "   Ver " & aVer.Major & ". " & aVer.Minor & ". " & aVer.Build & ". " & aVer.Revision & "  "
        End If

        If p更新日時FG Then
            ' The timestamp is the last write time of the running executable, not the current
            ' time.
            aDt = IO.File.GetLastWriteTime(Application.ExecutablePath)
            pMe.Text = pMe.Text & "  " & aDt.ToString
        End If

    End Sub

    Public Sub atフォーム画面表示(ByRef pMe As Form, Optional pEventType As Integer = 1)
        ' Only the value 1 (the default) places the form at the mouse; any other value centres it.
        If pEventType = 1 Then
            atマウス位置画面表示(pMe)
        Else
            at画面中央に表示(pMe)
        End If

    End Sub

    Public Sub atマウス位置画面表示(ByRef pMe As Form)
        Dim aPoint As Point
        Dim aMaxY As Integer
        Dim aMaxX As Integer

        aPoint = System.Windows.Forms.Cursor.Position
        aMaxY = Screen.GetWorkingArea(pMe).Height
        aMaxX = Screen.GetWorkingArea(pMe).Width

        Dim aX = aPoint.X
        Dim aY = aPoint.Y
        ' The form's top edge goes to the cursor and the form is centred on it horizontally.
        ' Example: cursor X 100 and width 400 give Left -100, which the checks below clamp to 0.
        pMe.Top = aY
        pMe.Left = aX - pMe.Width / 2

        '----- 位置調整
        If pMe.Top < 0 Then
            pMe.Top = 0
        End If
        If pMe.Left < 0 Then
            pMe.Left = 0
        End If
        ' The right and bottom clamps come after the zero clamps, so a form larger than the
        ' working area ends up aligned to the far edge, possibly at a negative position.
        If pMe.Left + pMe.Width > aMaxX Then
            pMe.Left = aMaxX - pMe.Width
        End If
        If pMe.Top + pMe.Height > aMaxY Then
            pMe.Top = aMaxY - pMe.Height

        End If
    End Sub

    Public Sub at画面中央に表示(ByRef pMe As Form)

        Dim w As Integer
        Dim h As Integer

        w = System.Windows.Forms.SystemInformation.WorkingArea.Width
        h = System.Windows.Forms.SystemInformation.WorkingArea.Height
        With pMe
            ' Centring uses the primary working area, whatever screen the form is on. Example: a
            ' width of 1920 and a form width of 800 give X = 560.
            .Location = New System.Drawing.Point(CInt((w - pMe.Width) / 2), CInt((h - pMe.Height) / 2))
        End With
    End Sub

    Public Sub AtFormHardCopy(ByVal 印刷画面Form As Form)

        Dim pd As New System.Drawing.Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf CapturePrintPage
        ' StandardPrintController prints without showing the printing progress dialog.
        pd.PrintController = _
            New System.Drawing.Printing.StandardPrintController

        '印刷イベント実行時の文脈で表示されないため
        'しかたないがグローバル参照にしてる。
        OwnerForm = Nothing
        OwnerForm = 印刷画面Form

        '印刷時の横印刷　印刷設定で調整する場合は不要
        pd.DefaultPageSettings.Landscape = True
        '印刷実行
        Try
            ' Print raises PrintPage synchronously, so OwnerForm stays valid until the handler
            ' returns and can be cleared straight afterwards.
            pd.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Printエラー", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        pd.Dispose()
        OwnerForm = Nothing
    End Sub

    Private Sub CapturePrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'フォームの表示内容を取得し、まずメモリ上のBitmapに描画
        Dim bmp As New Bitmap(OwnerForm.Width, OwnerForm.Height)
        Dim grph As Graphics = Graphics.FromImage(bmp)
        ' This copies whatever is on screen at the form's desktop position, so any window covering
        ' the form is captured too.
        grph.CopyFromScreen(OwnerForm.DesktopLocation, New Point(0, 0), bmp.Size)

        '印刷
        e.Graphics.DrawImage(bmp, e.MarginBounds)

        '印刷ページが複数になる場合、次のページがあるかどうか
        e.HasMorePages = False

        'Bitmapのオブジェクトを解放
        grph.Dispose()
        bmp.Dispose()
    End Sub


    Public Sub atStatusBar(ByRef pStatusBar As Label, ByRef pMsg As String)
        If Not pStatusBar Is Nothing Then
            pStatusBar.Text = pMsg
            pStatusBar.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Same as the other overload with the arguments swapped, for callers that pass the message
    ''' first.
    ''' </summary>
    Public Sub atStatusBar(ByRef pMsg As String, ByRef pStatusBar As Label)
        atStatusBar(pStatusBar, pMsg)
    End Sub
    Public Sub AtStatusDisp(ByVal pCnt As Integer, ByVal pStr As String, ByRef pStatusBar As Label)
        If Not pStatusBar Is Nothing Then
            pStatusBar.Text = pStr
            pStatusBar.Refresh()
            ' Pending window messages are processed only on every 500th non-zero count. Example:
            ' 1000 triggers it, while 0 and 999 do not.
            If pCnt <> 0 And pCnt Mod 500 = 0 Then
                Application.DoEvents()
            End If

        End If
    End Sub

    Public Function atDtGetColMaxSize(ByRef pDt As DataTable) As Integer()
        ' Holds one entry per column, each starting at 0, so an empty table returns all zeros.
        Dim aRslt(pDt.Columns.Count - 1) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim aWid As Integer = 0
        Try
            For i = 0 To aRslt.Length - 1
                aRslt(i) = 0
            Next

            For j = 0 To pDt.Rows.Count - 1
                For i = 0 To aRslt.Length - 1
                    ' A DBNull cell counts as width 0. Any other cell is measured on its trimmed
                    ' text with atGetLengthSJis.
                    If IsDBNull(pDt.Rows(j).Item(i)) = True Then
                        aWid = 0
                    Else
                        aWid = atGetLengthSJis(pDt.Rows(j).Item(i).ToString.Trim)
                    End If

                    If aRslt(i) < aWid Then
                        aRslt(i) = aWid
                    End If
                Next
            Next
            Return aRslt
        Catch ex As Exception
            MessageBox.Show("例外エラー   atDtGetColMaxSize" + vbCrLf + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On any exception the user sees a message box and the caller receives Nothing instead
            ' of an array.
            Return Nothing
        End Try

    End Function

    Public Function atGetOSVersion(ByRef pOSStr As String) As Integer
        pOSStr = My.Computer.Info.OSFullName
        Dim aOsVer As Integer
        aOsVer = New Version(My.Computer.Info.OSVersion).Major '"10.0.19045.0" → 10
        Return aOsVer
    End Function

    Public Function atマシン名加工(OldName As String) As String
        Dim i As Integer
        Dim aRslt As String
        Dim aMoji As String

        aRslt = ""
        ' Keeps digits, ASCII letters, underscore, the half-width katakana range "ｦ" to "ﾟ", and
        ' any character that compares at or above "ぁ". Every other character is dropped.
        For i = 1 To Len(OldName)
            aMoji = Mid(OldName, i, 1)
            Select Case aMoji
                Case "0" To "9"
                    aRslt = aRslt & aMoji
                Case "A" To "Z"
                    aRslt = aRslt & aMoji
                Case "_"
                    aRslt = aRslt & aMoji
                Case "a" To "z"
                    aRslt = aRslt & aMoji

                Case "ｦ" To "ﾟ"
                    aRslt = aRslt & aMoji
                Case Is >= "ぁ"
                    aRslt = aRslt & aMoji
                Case Else
            End Select

        Next

        Return Trim(aRslt)

    End Function

    '-----支社名などを住管に合わせる
    Public Function at支社住管名調整(p正式住管名 As String) As String
        Dim aP As Integer
        ' Any name containing "茨城" is replaced outright. Otherwise the name is cut before "住宅",
        ' then "地域", then "支社", in that order.
        aP = p正式住管名.IndexOf("茨城")
        If aP >= 0 Then
            p正式住管名 = "茨城分室"
        Else
            aP = p正式住管名.IndexOf("住宅")
            ' The test uses "> 0", so a keyword at position 0 is left in place, and a name that is
            ' only a keyword stays as it is.
            If aP > 0 Then
                p正式住管名 = atStrLeft(p正式住管名, aP)
            End If
            aP = p正式住管名.IndexOf("地域")
            If aP > 0 Then
                p正式住管名 = atStrLeft(p正式住管名, aP)
            End If
            aP = p正式住管名.IndexOf("支社")
            If aP > 0 Then
                p正式住管名 = atStrLeft(p正式住管名, aP)
            End If
        End If
        Return p正式住管名.Trim
    End Function
    Public Function at会社敬称取除(sString As String, Size As Integer) As String
        Dim aKeisyou(50) As String
        Dim i As Integer


        aKeisyou(0) = "株式会社"
        aKeisyou(1) = "（株）"
        aKeisyou(2) = "（株)"
        aKeisyou(3) = "(株)"
        aKeisyou(4) = "(株）"
        aKeisyou(5) = "㈱"
        aKeisyou(6) = "株）"
        aKeisyou(7) = "株)"
        aKeisyou(8) = "有限会社"
        aKeisyou(9) = "（有）"
        aKeisyou(10) = "(有)"
        aKeisyou(11) = "（有)"
        aKeisyou(12) = "(有）"
        aKeisyou(13) = "㈲"
        aKeisyou(14) = "有）"
        aKeisyou(15) = "有)"
        aKeisyou(16) = "（財）"
        aKeisyou(17) = "(財)"
        aKeisyou(18) = "財）"
        aKeisyou(19) = "財)"
        aKeisyou(20) = "（社）"
        aKeisyou(21) = "(社)"
        aKeisyou(22) = "社）"
        aKeisyou(23) = "社)"
        aKeisyou(24) = "（合）"
        aKeisyou(25) = "(合)"
        aKeisyou(26) = "合）"
        aKeisyou(27) = "合)"
        aKeisyou(28) = "（学）"
        aKeisyou(29) = "(学)"
        aKeisyou(30) = "学）"
        aKeisyou(31) = "学)"
        aKeisyou(32) = "（医）"
        aKeisyou(33) = "(医)"
        aKeisyou(34) = "医）"
        aKeisyou(35) = "医)"
        aKeisyou(36) = "（相）"
        aKeisyou(37) = "(相)"
        aKeisyou(38) = "相）"
        aKeisyou(39) = "相)"
        ' The empty string ends the loop below, so only entries 0 to 39 are used. Any entry added
        ' after it is ignored.
        aKeisyou(40) = ""

        i = 0
        Do While aKeisyou(i) <> ""
            ' Entries are removed in table order, so full-width and mixed brackets come off before
            ' the bare forms such as "株）". For example, "(株)X" becomes "X" before the cut to Size.
            sString = sString.Replace(aKeisyou(i), "")
            i = i + 1
        Loop
        Return atCutString(sString, Size, Nothing)
    End Function

End Class
