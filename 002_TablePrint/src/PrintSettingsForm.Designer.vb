<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LandscapeCheckBox = New System.Windows.Forms.CheckBox()
        Me.PaperSizeComboBox = New System.Windows.Forms.ComboBox()
        Me.MaxColumnCharsTextBox = New System.Windows.Forms.TextBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.PaperOrientationLabel = New System.Windows.Forms.Label()
        Me.PaperSizeLabel = New System.Windows.Forms.Label()
        Me.MaxColumnSizeLabel = New System.Windows.Forms.Label()
        Me.CancelSettingsButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.FontSizeLabel = New System.Windows.Forms.Label()
        Me.FontSizeTextBox = New System.Windows.Forms.TextBox()
        Me.CharCountLabel = New System.Windows.Forms.Label()
        Me.PointLabel = New System.Windows.Forms.Label()
        Me.DecimalHintLabel = New System.Windows.Forms.Label()
        Me.DecimalLabel = New System.Windows.Forms.Label()
        Me.DecimalTextBox = New System.Windows.Forms.TextBox()
        Me.MarginLeftLabel = New System.Windows.Forms.Label()
        Me.MarginLeftTextBox = New System.Windows.Forms.TextBox()
        Me.MmLabel1 = New System.Windows.Forms.Label()
        Me.MmLabel2 = New System.Windows.Forms.Label()
        Me.MarginRightTextBox = New System.Windows.Forms.TextBox()
        Me.MarginRightLabel = New System.Windows.Forms.Label()
        Me.MmLabel3 = New System.Windows.Forms.Label()
        Me.MarginTopTextBox = New System.Windows.Forms.TextBox()
        Me.MarginTopLabel = New System.Windows.Forms.Label()
        Me.MmLabel4 = New System.Windows.Forms.Label()
        Me.MarginBottomTextBox = New System.Windows.Forms.TextBox()
        Me.MarginBottomLabel = New System.Windows.Forms.Label()
        Me.MmLabel5 = New System.Windows.Forms.Label()
        Me.LineHeightTextBox = New System.Windows.Forms.TextBox()
        Me.LineHeightLabel = New System.Windows.Forms.Label()
        Me.ReferenceLabel = New System.Windows.Forms.Label()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.BarCodeNoteLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.MachineLabel = New System.Windows.Forms.Label()
        Me.BuildLabel = New System.Windows.Forms.Label()
        Me.BackgroundLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LandscapeCheckBox
        '
        Me.LandscapeCheckBox.AutoSize = True
        Me.LandscapeCheckBox.Location = New System.Drawing.Point(92, 40)
        Me.LandscapeCheckBox.Name = "chk用紙方向横"
        Me.LandscapeCheckBox.Size = New System.Drawing.Size(109, 16)
        Me.LandscapeCheckBox.TabIndex = 0
        Me.LandscapeCheckBox.TabStop = False
        Me.LandscapeCheckBox.Text = "用紙方向 横向き"
        Me.LandscapeCheckBox.UseVisualStyleBackColor = True
        '
        'PaperSizeComboBox
        '
        Me.PaperSizeComboBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PaperSizeComboBox.FormattingEnabled = True
        Me.PaperSizeComboBox.Items.AddRange(New Object() {"A5", "A4", "A3", "B5", "B4", "B3"})
        Me.PaperSizeComboBox.Location = New System.Drawing.Point(88, 64)
        Me.PaperSizeComboBox.Name = "cmb用紙サイズ"
        Me.PaperSizeComboBox.Size = New System.Drawing.Size(48, 21)
        Me.PaperSizeComboBox.TabIndex = 1
        Me.PaperSizeComboBox.TabStop = False
        Me.PaperSizeComboBox.Text = "A4"
        '
        'MaxColumnCharsTextBox
        '
        Me.MaxColumnCharsTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaxColumnCharsTextBox.Location = New System.Drawing.Point(88, 156)
        Me.MaxColumnCharsTextBox.Name = "txt最大列文字数"
        Me.MaxColumnCharsTextBox.Size = New System.Drawing.Size(36, 20)
        Me.MaxColumnCharsTextBox.TabIndex = 4
        Me.MaxColumnCharsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TitleLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(-12, 8)
        Me.TitleLabel.Name = "Label10"
        Me.TitleLabel.Size = New System.Drawing.Size(328, 24)
        Me.TitleLabel.TabIndex = 2067
        Me.TitleLabel.Text = "印刷設定"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PaperOrientationLabel
        '
        Me.PaperOrientationLabel.AutoSize = True
        Me.PaperOrientationLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PaperOrientationLabel.Location = New System.Drawing.Point(32, 44)
        Me.PaperOrientationLabel.Name = "Label1"
        Me.PaperOrientationLabel.Size = New System.Drawing.Size(50, 12)
        Me.PaperOrientationLabel.TabIndex = 2068
        Me.PaperOrientationLabel.Text = "用紙向き"
        '
        'PaperSizeLabel
        '
        Me.PaperSizeLabel.AutoSize = True
        Me.PaperSizeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PaperSizeLabel.Location = New System.Drawing.Point(24, 68)
        Me.PaperSizeLabel.Name = "Label2"
        Me.PaperSizeLabel.Size = New System.Drawing.Size(58, 12)
        Me.PaperSizeLabel.TabIndex = 2069
        Me.PaperSizeLabel.Text = "用紙サイズ"
        '
        'MaxColumnSizeLabel
        '
        Me.MaxColumnSizeLabel.AutoSize = True
        Me.MaxColumnSizeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MaxColumnSizeLabel.Location = New System.Drawing.Point(12, 160)
        Me.MaxColumnSizeLabel.Name = "Label3"
        Me.MaxColumnSizeLabel.Size = New System.Drawing.Size(70, 12)
        Me.MaxColumnSizeLabel.TabIndex = 2070
        Me.MaxColumnSizeLabel.Text = "列最大サイズ"
        '
        'CancelSettingsButton
        '
        Me.CancelSettingsButton.Location = New System.Drawing.Point(228, 248)
        Me.CancelSettingsButton.Name = "btnキャンセル"
        Me.CancelSettingsButton.Size = New System.Drawing.Size(68, 24)
        Me.CancelSettingsButton.TabIndex = 2071
        Me.CancelSettingsButton.TabStop = False
        Me.CancelSettingsButton.Text = "キャンセル"
        Me.CancelSettingsButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(16, 248)
        Me.OkButton.Name = "btnOK"
        Me.OkButton.Size = New System.Drawing.Size(96, 24)
        Me.OkButton.TabIndex = 2072
        Me.OkButton.TabStop = False
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'FontSizeLabel
        '
        Me.FontSizeLabel.AutoSize = True
        Me.FontSizeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.FontSizeLabel.Location = New System.Drawing.Point(15, 180)
        Me.FontSizeLabel.Name = "Label4"
        Me.FontSizeLabel.Size = New System.Drawing.Size(67, 12)
        Me.FontSizeLabel.TabIndex = 2074
        Me.FontSizeLabel.Text = "フォントサイズ"
        '
        'FontSizeTextBox
        '
        Me.FontSizeTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontSizeTextBox.Location = New System.Drawing.Point(88, 176)
        Me.FontSizeTextBox.Name = "txtFontSizeData"
        Me.FontSizeTextBox.Size = New System.Drawing.Size(36, 20)
        Me.FontSizeTextBox.TabIndex = 5
        Me.FontSizeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CharCountLabel
        '
        Me.CharCountLabel.AutoSize = True
        Me.CharCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CharCountLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CharCountLabel.Location = New System.Drawing.Point(132, 164)
        Me.CharCountLabel.Name = "Label5"
        Me.CharCountLabel.Size = New System.Drawing.Size(66, 11)
        Me.CharCountLabel.TabIndex = 2075
        Me.CharCountLabel.Text = "文字分(半角)"
        '
        'PointLabel
        '
        Me.PointLabel.AutoSize = True
        Me.PointLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PointLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PointLabel.Location = New System.Drawing.Point(132, 180)
        Me.PointLabel.Name = "Label6"
        Me.PointLabel.Size = New System.Drawing.Size(38, 11)
        Me.PointLabel.TabIndex = 2076
        Me.PointLabel.Text = "ポイント"
        '
        'DecimalHintLabel
        '
        Me.DecimalHintLabel.AutoSize = True
        Me.DecimalHintLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DecimalHintLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DecimalHintLabel.Location = New System.Drawing.Point(132, 200)
        Me.DecimalHintLabel.Name = "Label7"
        Me.DecimalHintLabel.Size = New System.Drawing.Size(121, 11)
        Me.DecimalHintLabel.TabIndex = 2079
        Me.DecimalHintLabel.Text = "小数点以下の桁数を指定"
        '
        'DecimalLabel
        '
        Me.DecimalLabel.AutoSize = True
        Me.DecimalLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DecimalLabel.Location = New System.Drawing.Point(17, 200)
        Me.DecimalLabel.Name = "Label8"
        Me.DecimalLabel.Size = New System.Drawing.Size(65, 12)
        Me.DecimalLabel.TabIndex = 2078
        Me.DecimalLabel.Text = "少数点桁数"
        '
        'DecimalTextBox
        '
        Me.DecimalTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DecimalTextBox.Location = New System.Drawing.Point(88, 196)
        Me.DecimalTextBox.Name = "txt小数桁数"
        Me.DecimalTextBox.Size = New System.Drawing.Size(36, 20)
        Me.DecimalTextBox.TabIndex = 6
        Me.DecimalTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginLeftLabel
        '
        Me.MarginLeftLabel.AutoSize = True
        Me.MarginLeftLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MarginLeftLabel.Location = New System.Drawing.Point(27, 92)
        Me.MarginLeftLabel.Name = "Label9"
        Me.MarginLeftLabel.Size = New System.Drawing.Size(55, 12)
        Me.MarginLeftLabel.TabIndex = 2080
        Me.MarginLeftLabel.Text = "マージン左"
        '
        'MarginLeftTextBox
        '
        Me.MarginLeftTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginLeftTextBox.Location = New System.Drawing.Point(88, 88)
        Me.MarginLeftTextBox.Name = "txtMargin紙Area左横"
        Me.MarginLeftTextBox.Size = New System.Drawing.Size(36, 20)
        Me.MarginLeftTextBox.TabIndex = 0
        Me.MarginLeftTextBox.Text = "      "
        Me.MarginLeftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MmLabel1
        '
        Me.MmLabel1.AutoSize = True
        Me.MmLabel1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MmLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmLabel1.Location = New System.Drawing.Point(132, 92)
        Me.MmLabel1.Name = "Label11"
        Me.MmLabel1.Size = New System.Drawing.Size(21, 11)
        Me.MmLabel1.TabIndex = 2082
        Me.MmLabel1.Text = "mm"
        '
        'MmLabel2
        '
        Me.MmLabel2.AutoSize = True
        Me.MmLabel2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MmLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmLabel2.Location = New System.Drawing.Point(132, 112)
        Me.MmLabel2.Name = "Label12"
        Me.MmLabel2.Size = New System.Drawing.Size(21, 11)
        Me.MmLabel2.TabIndex = 2085
        Me.MmLabel2.Text = "mm"
        '
        'MarginRightTextBox
        '
        Me.MarginRightTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginRightTextBox.Location = New System.Drawing.Point(88, 108)
        Me.MarginRightTextBox.Name = "txtMargin紙Area右横"
        Me.MarginRightTextBox.Size = New System.Drawing.Size(36, 20)
        Me.MarginRightTextBox.TabIndex = 1
        Me.MarginRightTextBox.Text = "      "
        Me.MarginRightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginRightLabel
        '
        Me.MarginRightLabel.AutoSize = True
        Me.MarginRightLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MarginRightLabel.Location = New System.Drawing.Point(27, 112)
        Me.MarginRightLabel.Name = "Label13"
        Me.MarginRightLabel.Size = New System.Drawing.Size(55, 12)
        Me.MarginRightLabel.TabIndex = 2083
        Me.MarginRightLabel.Text = "マージン右"
        '
        'MmLabel3
        '
        Me.MmLabel3.AutoSize = True
        Me.MmLabel3.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MmLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmLabel3.Location = New System.Drawing.Point(268, 92)
        Me.MmLabel3.Name = "Label14"
        Me.MmLabel3.Size = New System.Drawing.Size(21, 11)
        Me.MmLabel3.TabIndex = 2088
        Me.MmLabel3.Text = "mm"
        '
        'MarginTopTextBox
        '
        Me.MarginTopTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginTopTextBox.Location = New System.Drawing.Point(224, 88)
        Me.MarginTopTextBox.Name = "txtMargin紙Area上縦"
        Me.MarginTopTextBox.Size = New System.Drawing.Size(36, 20)
        Me.MarginTopTextBox.TabIndex = 2
        Me.MarginTopTextBox.Text = "      "
        Me.MarginTopTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginTopLabel
        '
        Me.MarginTopLabel.AutoSize = True
        Me.MarginTopLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MarginTopLabel.Location = New System.Drawing.Point(164, 92)
        Me.MarginTopLabel.Name = "Label15"
        Me.MarginTopLabel.Size = New System.Drawing.Size(55, 12)
        Me.MarginTopLabel.TabIndex = 2086
        Me.MarginTopLabel.Text = "マージン上"
        '
        'MmLabel4
        '
        Me.MmLabel4.AutoSize = True
        Me.MmLabel4.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MmLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmLabel4.Location = New System.Drawing.Point(268, 112)
        Me.MmLabel4.Name = "Label16"
        Me.MmLabel4.Size = New System.Drawing.Size(21, 11)
        Me.MmLabel4.TabIndex = 2091
        Me.MmLabel4.Text = "mm"
        '
        'MarginBottomTextBox
        '
        Me.MarginBottomTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginBottomTextBox.Location = New System.Drawing.Point(224, 108)
        Me.MarginBottomTextBox.Name = "txtMargin紙Area下縦"
        Me.MarginBottomTextBox.Size = New System.Drawing.Size(36, 20)
        Me.MarginBottomTextBox.TabIndex = 3
        Me.MarginBottomTextBox.Text = "      "
        Me.MarginBottomTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginBottomLabel
        '
        Me.MarginBottomLabel.AutoSize = True
        Me.MarginBottomLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MarginBottomLabel.Location = New System.Drawing.Point(164, 112)
        Me.MarginBottomLabel.Name = "Label17"
        Me.MarginBottomLabel.Size = New System.Drawing.Size(55, 12)
        Me.MarginBottomLabel.TabIndex = 2089
        Me.MarginBottomLabel.Text = "マージン下"
        '
        'MmLabel5
        '
        Me.MmLabel5.AutoSize = True
        Me.MmLabel5.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MmLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MmLabel5.Location = New System.Drawing.Point(132, 136)
        Me.MmLabel5.Name = "Label18"
        Me.MmLabel5.Size = New System.Drawing.Size(21, 11)
        Me.MmLabel5.TabIndex = 2094
        Me.MmLabel5.Text = "mm"
        '
        'LineHeightTextBox
        '
        Me.LineHeightTextBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineHeightTextBox.Location = New System.Drawing.Point(88, 132)
        Me.LineHeightTextBox.Name = "txt行高さ"
        Me.LineHeightTextBox.Size = New System.Drawing.Size(36, 20)
        Me.LineHeightTextBox.TabIndex = 2092
        Me.LineHeightTextBox.Text = "      "
        Me.LineHeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LineHeightLabel
        '
        Me.LineHeightLabel.AutoSize = True
        Me.LineHeightLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LineHeightLabel.Location = New System.Drawing.Point(45, 136)
        Me.LineHeightLabel.Name = "Label19"
        Me.LineHeightLabel.Size = New System.Drawing.Size(37, 12)
        Me.LineHeightLabel.TabIndex = 2093
        Me.LineHeightLabel.Text = "行高さ"
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReferenceLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ReferenceLabel.Location = New System.Drawing.Point(160, 136)
        Me.ReferenceLabel.Name = "Label20"
        Me.ReferenceLabel.Size = New System.Drawing.Size(132, 11)
        Me.ReferenceLabel.TabIndex = 2095
        Me.ReferenceLabel.Text = "参考：10ポイント = ３．５ mm"
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(120, 248)
        Me.ResetButton.Name = "btn設定を戻す"
        Me.ResetButton.Size = New System.Drawing.Size(96, 24)
        Me.ResetButton.TabIndex = 2096
        Me.ResetButton.TabStop = False
        Me.ResetButton.Text = "設定を元に戻す"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'BarCodeNoteLabel
        '
        Me.BarCodeNoteLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BarCodeNoteLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BarCodeNoteLabel.Location = New System.Drawing.Point(20, 220)
        Me.BarCodeNoteLabel.Name = "lblBarCode対応"
        Me.BarCodeNoteLabel.Size = New System.Drawing.Size(276, 24)
        Me.BarCodeNoteLabel.TabIndex = 2097
        '
        'VersionLabel
        '
        Me.VersionLabel.ForeColor = System.Drawing.Color.Gray
        Me.VersionLabel.Location = New System.Drawing.Point(16, 280)
        Me.VersionLabel.Name = "lblVer"
        Me.VersionLabel.Size = New System.Drawing.Size(84, 12)
        Me.VersionLabel.TabIndex = 2098
        Me.VersionLabel.Text = "１２３４５６"
        '
        'MachineLabel
        '
        Me.MachineLabel.ForeColor = System.Drawing.Color.Gray
        Me.MachineLabel.Location = New System.Drawing.Point(212, 280)
        Me.MachineLabel.Name = "lblMachine"
        Me.MachineLabel.Size = New System.Drawing.Size(84, 12)
        Me.MachineLabel.TabIndex = 2100
        Me.MachineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BuildLabel
        '
        Me.BuildLabel.ForeColor = System.Drawing.Color.Gray
        Me.BuildLabel.Location = New System.Drawing.Point(116, 280)
        Me.BuildLabel.Name = "lblBuild"
        Me.BuildLabel.Size = New System.Drawing.Size(84, 12)
        Me.BuildLabel.TabIndex = 2099
        Me.BuildLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BackgroundLabel
        '
        Me.BackgroundLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackgroundLabel.Location = New System.Drawing.Point(-16, -4)
        Me.BackgroundLabel.Name = "Label21"
        Me.BackgroundLabel.Size = New System.Drawing.Size(336, 24)
        Me.BackgroundLabel.TabIndex = 2101
        '
        'PrintSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 303)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.BackgroundLabel)
        Me.Controls.Add(Me.MachineLabel)
        Me.Controls.Add(Me.BuildLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.BarCodeNoteLabel)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.ReferenceLabel)
        Me.Controls.Add(Me.MmLabel5)
        Me.Controls.Add(Me.LineHeightTextBox)
        Me.Controls.Add(Me.LineHeightLabel)
        Me.Controls.Add(Me.MmLabel4)
        Me.Controls.Add(Me.MarginBottomTextBox)
        Me.Controls.Add(Me.MarginBottomLabel)
        Me.Controls.Add(Me.MmLabel3)
        Me.Controls.Add(Me.MarginTopTextBox)
        Me.Controls.Add(Me.MarginTopLabel)
        Me.Controls.Add(Me.MmLabel2)
        Me.Controls.Add(Me.MarginRightTextBox)
        Me.Controls.Add(Me.MarginRightLabel)
        Me.Controls.Add(Me.MmLabel1)
        Me.Controls.Add(Me.MarginLeftTextBox)
        Me.Controls.Add(Me.MarginLeftLabel)
        Me.Controls.Add(Me.DecimalHintLabel)
        Me.Controls.Add(Me.DecimalLabel)
        Me.Controls.Add(Me.DecimalTextBox)
        Me.Controls.Add(Me.PointLabel)
        Me.Controls.Add(Me.CharCountLabel)
        Me.Controls.Add(Me.FontSizeLabel)
        Me.Controls.Add(Me.FontSizeTextBox)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelSettingsButton)
        Me.Controls.Add(Me.MaxColumnSizeLabel)
        Me.Controls.Add(Me.PaperSizeLabel)
        Me.Controls.Add(Me.PaperOrientationLabel)
        Me.Controls.Add(Me.MaxColumnCharsTextBox)
        Me.Controls.Add(Me.PaperSizeComboBox)
        Me.Controls.Add(Me.LandscapeCheckBox)
        Me.Name = "FrmTablePrint印刷設定"
        Me.Text = "印刷設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LandscapeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PaperSizeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MaxColumnCharsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PaperOrientationLabel As System.Windows.Forms.Label
    Friend WithEvents PaperSizeLabel As System.Windows.Forms.Label
    Friend WithEvents MaxColumnSizeLabel As System.Windows.Forms.Label
    Friend WithEvents CancelSettingsButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents FontSizeLabel As System.Windows.Forms.Label
    Friend WithEvents FontSizeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CharCountLabel As System.Windows.Forms.Label
    Friend WithEvents PointLabel As System.Windows.Forms.Label
    Friend WithEvents DecimalHintLabel As System.Windows.Forms.Label
    Friend WithEvents DecimalLabel As System.Windows.Forms.Label
    Friend WithEvents DecimalTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginLeftLabel As System.Windows.Forms.Label
    Friend WithEvents MarginLeftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MmLabel1 As System.Windows.Forms.Label
    Friend WithEvents MmLabel2 As System.Windows.Forms.Label
    Friend WithEvents MarginRightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginRightLabel As System.Windows.Forms.Label
    Friend WithEvents MmLabel3 As System.Windows.Forms.Label
    Friend WithEvents MarginTopTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginTopLabel As System.Windows.Forms.Label
    Friend WithEvents MmLabel4 As System.Windows.Forms.Label
    Friend WithEvents MarginBottomTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginBottomLabel As System.Windows.Forms.Label
    Friend WithEvents MmLabel5 As System.Windows.Forms.Label
    Friend WithEvents LineHeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LineHeightLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents BarCodeNoteLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents MachineLabel As System.Windows.Forms.Label
    Friend WithEvents BuildLabel As System.Windows.Forms.Label
    Friend WithEvents BackgroundLabel As System.Windows.Forms.Label
End Class
