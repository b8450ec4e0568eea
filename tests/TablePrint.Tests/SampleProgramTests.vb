Imports TablePrint

''' <summary>
''' The sample program's jobs, run from its window as a user runs them.
''' </summary>
Public Class SampleProgramTests

    ''' <summary>
    ''' Opens 印刷設定 from the window, notes what the dialog shows (landscape, paper, column
    ''' width, font size, left margin), lets change edit it and presses the button, answering Yes
    ''' to the question whether to close.
    ''' </summary>
    Private Shared Function PrintSettings(form As Form, change As Action(Of Form), button As String) As String()
        ' Stays Nothing if the settings dialog never opens.
        Dim shown As String() = Nothing
        WithDialogs(Sub() Find(Of Button)(form, "btn印刷設定").PerformClick(),
                    Sub(f)
                        ' The only other window expected is the question whether to close,
                        ' answered Yes.
                        If f.Name <> "FrmTablePrint印刷設定" Then Answer(f, DialogResult.Yes) : Return
                        shown = {Find(Of CheckBox)(f, "chk用紙方向横").Checked.ToString, Find(Of ComboBox)(f, "cmb用紙サイズ").Text,
                                 Find(Of TextBox)(f, "txt最大列文字数").Text, Find(Of TextBox)(f, "txtFontSizeData").Text, Find(Of TextBox)(f, "txtMargin紙Area左横").Text}
                        change(f)
                        Find(Of Button)(f, button).PerformClick()
                    End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub PrintSettingsAreSavedShownAgainReloadedOrLeftAlone()
        ' Finally removes the saved settings' registry key, so they cannot reach later tests or
        ' runs.
        Try
            Using form = OpenSample()
                Dim tp = GetField(Of ClsTablePrint)(form, "_TablePrint")
                Dim shown = PrintSettings(form, Sub(f)
                                                    Find(Of CheckBox)(f, "chk用紙方向横").Checked = False
                                                    Find(Of ComboBox)(f, "cmb用紙サイズ").SelectedIndex = ClsTablePrint.c用紙A3
                                                    Find(Of TextBox)(f, "txt最大列文字数").Text = "20"
                                                    Find(Of TextBox)(f, "txtFontSizeData").Text = "12"
                                                    Find(Of TextBox)(f, "txtMargin紙Area左横").Text = "10"
                                                End Sub, "btnOK")
                ' Defaults before any edit: landscape A4, 30 characters per column, font size 10,
                ' left margin 8.
                Assert.Equal({"True", "A4", "30", "10", "8"}, shown)
                ' The edited values appear in the saved string; decimals, row height and the other
                ' margins keep their defaults.
                Const saved As String = "用紙=A3,用紙方向=縦,FontSize=12,少数桁数=0,行高=4,列最大文字数=20,上=8,下=7,左=10,右=7,"
                Assert.Equal(saved, tp.PaperSettings)
                ' A new print object reads back the same string, so OK stores the settings beyond
                ' this instance.
                Assert.Equal(saved, New ClsTablePrint("", "").PaperSettings)

                shown = PrintSettings(form, Sub(f) Find(Of TextBox)(f, "txt最大列文字数").Text = "25", "btn設定を戻す")
                ' The dialog now shows the saved values, and btn設定を戻す discards the edit to 25.
                Assert.Equal({"False", "A3", "20", "12", "10"}, shown)
                Assert.Equal(saved, tp.PaperSettings)
                tp.最大列幅文字数 = 22
                ' Cancel discards the edit to 40 and does not reload the saved 20, so the 22 set
                ' in code survives.
                PrintSettings(form, Sub(f) Find(Of TextBox)(f, "txt最大列文字数").Text = "40", "btnキャンセル")
                Assert.Equal(22, tp.最大列幅文字数)
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Drarozo\Reg", False)
        End Try
    End Sub

    <Fact>
    Public Sub ColumnFormatDialogBuildsShowsAndCopiesTheFormatThenClears()
        Using form = OpenSample()
            Dim made As String = "", cleared As String = ""
            Dim copied As String = Nothing
            Dim dialogs = WithDialogs(Sub() Find(Of Button)(form, "btn列書式作成").PerformClick(),
                                      Sub(f)
                                          ' Rows 00, 01 and 03 are filled; row 02 stays empty and
                                          ' must leave nothing in the result.
                                          Find(Of ComboBox)(f, "Cmb列番号00").Text = "1"
                                          Find(Of ComboBox)(f, "CmbDataType00").Text = "文字"
                                          Find(Of ComboBox)(f, "Cmb列番号01").Text = "3"
                                          Find(Of ComboBox)(f, "CmbDataType01").Text = "通貨"
                                          Find(Of CheckBox)(f, "Chk合計01").Checked = True
                                          Find(Of ComboBox)(f, "Cmb少数桁数01").Text = "2"
                                          Find(Of ComboBox)(f, "Cmb列番号03").Text = "5"
                                          Find(Of ComboBox)(f, "CmbDataType03").Text = "JAN13"
                                          Find(Of Button)(f, "btn作成").PerformClick()
                                          made = Find(Of TextBox)(f, "TxtAns").Text
                                          copied = Clipboard.GetText()
                                          Find(Of Button)(f, "btn画面クリア").PerformClick()
                                          cleared = Find(Of TextBox)(f, "TxtAns").Text & Find(Of ComboBox)(f, "Cmb列番号01").Text & Find(Of ComboBox)(f, "Cmb少数桁数01").Text
                                          Find(Of Button)(f, "btn終了").PerformClick()
                                      End Sub)
            Assert.Equal("列フォーマット作成", Assert.Single(dialogs).Text)
            ' Entries are joined by ", ": column 1 文字 gives 1/S, column 3 通貨 with 合計 checked and 2
            ' decimals gives 3/C/1/2, and column 5 JAN13 gives 5/B13, all within double quotes.
            Assert.Equal("""1/S, 3/C/1/2, 5/B13""", made)
            ' Building the format also puts it on the clipboard.
            Assert.Equal(made, copied)
            ' Clearing empties the result and the column number, and resets the decimals box to 0.
            Assert.Equal("0", cleared)
        End Using
    End Sub

    <Fact>
    Public Sub StartOpensTheWindowInTheTrialWithTheDatabaseOpen()
        Dim messages As List(Of Form) = Nothing
        Using form = OpenSample(messages)
            Assert.True(form.Visible)
            Assert.NotNull(GetField(Of ClsTablePrint)(form, "_TablePrint"))
            Assert.Equal(Mod_Releasekey3.cReleasekey3_認証_試用, Mod_Releasekey3.Releasekey3_OK())
            ' The window opens its ODBC connection when it loads and keeps it open.
            Assert.Equal(ConnectionState.Open, GetField(Of Odbc.OdbcConnection)(form, "_CnOdbc").State)
        End Using
    End Sub

End Class
