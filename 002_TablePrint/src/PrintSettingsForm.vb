' Shows a print-settings dialog that copies its public fields into the controls on load and writes
' the edited values back only when OK is pressed. The caller sets the fields, shows the form, then
' reads _result: 1 for OK, 0 for cancel or a declined close, and 9 for the reset button. Margins
' and line height are kept in units four times the number displayed. Every close goes through a
' Yes/No confirmation.
Imports System.Reflection
Imports System.Runtime.InteropServices

Class PrintSettingsForm

    Public _result As Integer = 0
    '呼び出し元に返す値
    Public _maxColumnChars As Integer = 30
    Public _isLandscape As Boolean = True 'チェックボックス

    Public _paperSizeIndex As Integer = 0
    Public _fontSize As Integer = 10
    Public _decimalPlaces As Integer = 0
    Public _lineHeight As Integer = 20
    Public _barCodeNote As String = ""

    Public _marginLeft As Integer = 28
    Public _marginRight As Integer = 28
    Public _marginTop As Integer = 28
    Public _marginBottom As Integer = 28


    Public _versionText As String = ""

    Protected _converter As New CommonUtilities

    Public Sub New()
        InitializeComponent() 'コントロールの初期化
    End Sub

    Private Sub PrintSettingsForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'スクリーンの中央にフォームを表示する


        Dim scr幅 As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Width
        Dim scr高さ As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Height

        ' Centres on the working area, which leaves out the taskbar.
        Me.Location = New System.Drawing.Point(_converter.atCInt((scr幅 - Me.Width) / 2), _converter.atCInt((scr高さ - Me.Height) / 2))

        ' Starts each showing as a cancel, so an instance that is shown again does not keep an
        ' earlier OK.
        _result = 0

        LandscapeCheckBox.Checked = _isLandscape
        ' The index must fall within the combo's items, or setting it throws.
        PaperSizeComboBox.SelectedIndex = _paperSizeIndex
        MaxColumnCharsTextBox.Text = _maxColumnChars.ToString()
        FontSizeTextBox.Text = _fontSize.ToString()
        DecimalTextBox.Text = _decimalPlaces.ToString()
        ' Stored 20 shows as 5; CInt rounds halves to even, so 22 (5.5) shows as 6 and comes back
        ' as 24.
        LineHeightTextBox.Text = Trim(Str(CInt(_lineHeight / 4)))

        BarCodeNoteLabel.Text = _barCodeNote

        ' Trim strips the leading space that Str puts before positive numbers; 28 shows as "7", 30
        ' as "7.5".
        MarginLeftTextBox.Text = Trim(Str(_marginLeft / 4))
        MarginRightTextBox.Text = Trim(Str(_marginRight / 4))
        MarginTopTextBox.Text = Trim(Str(_marginTop / 4))
        MarginBottomTextBox.Text = Trim(Str(_marginBottom / 4))

        VersionLabel.Text = _versionText
        BuildLabel.Text = "B= " & Assembly.GetExecutingAssembly.ImageRuntimeVersion
        MachineLabel.Text = "M= " & RuntimeEnvironment.GetSystemVersion

    End Sub

    Private Sub PrintSettingsForm_FormClosing(ByVal sender As System.Object,
                                          ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '確認-----------------


        If MessageBox.Show("閉じますか?", "確認",
                              MessageBoxButtons.YesNo
                                            ) = DialogResult.No Then
            ' Answering No keeps the dialog open, and a later close from the title bar is a cancel.
            _result = 0
            e.Cancel = True
            Exit Sub
        End If
        Me.Hide()

    End Sub
    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click
        ' Val reads the leading number and ignores trailing text, so "7.5mm" gives 30.
        _marginLeft = _converter.atCInt(Val(MarginLeftTextBox.Text) * 4)
        _marginRight = _converter.atCInt(Val(MarginRightTextBox.Text) * 4)
        _marginTop = _converter.atCInt(Val(MarginTopTextBox.Text) * 4)
        _marginBottom = _converter.atCInt(Val(MarginBottomTextBox.Text) * 4)

        _isLandscape = LandscapeCheckBox.Checked

        _paperSizeIndex = PaperSizeComboBox.SelectedIndex

        _maxColumnChars = _converter.atCInt(MaxColumnCharsTextBox.Text)

        _fontSize = _converter.atCInt(FontSizeTextBox.Text)

        _decimalPlaces = _converter.atCInt(DecimalTextBox.Text)

        _lineHeight = _converter.atCInt(LineHeightTextBox.Text) * 4
        ' Close runs the confirmation, and answering No there puts _result back to 0.
        _result = 1
        Me.Close()
    End Sub
    Private Sub CancelButton_Click(sender As System.Object, e As System.EventArgs) Handles CancelSettingsButton.Click
        _result = 0
        Me.Close()
    End Sub

    Private Sub ResetButton_Click(sender As System.Object, e As System.EventArgs) Handles ResetButton.Click
        ' Closes without writing any control values back to the fields.
        _result = 9
        Me.Close()
    End Sub


End Class
