<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm列フォーマット作成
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
        Me.Cmb列番号01 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType01 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cmb少数桁数01 = New System.Windows.Forms.ComboBox()
        Me.Chk合計01 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Chk合計02 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数02 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType02 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号02 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Chk合計03 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数03 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType03 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号03 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Chk合計04 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数04 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType04 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号04 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Chk合計05 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数05 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType05 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号05 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Chk合計06 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数06 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType06 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号06 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Chk合計07 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数07 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType07 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号07 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Chk合計08 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数08 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType08 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号08 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Chk合計09 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数09 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType09 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号09 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Chk合計10 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数10 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType10 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号10 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Chk合計11 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数11 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType11 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号11 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Chk合計12 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数12 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType12 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号12 = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Chk合計13 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数13 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType13 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号13 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Chk合計14 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数14 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType14 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号14 = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Chk合計00 = New System.Windows.Forms.CheckBox()
        Me.Cmb少数桁数00 = New System.Windows.Forms.ComboBox()
        Me.CmbDataType00 = New System.Windows.Forms.ComboBox()
        Me.Cmb列番号00 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btn作成 = New System.Windows.Forms.Button()
        Me.btn画面クリア = New System.Windows.Forms.Button()
        Me.btn終了 = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TxtAns = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Cmb列番号01
        '
        Me.Cmb列番号01.FormattingEnabled = True
        Me.Cmb列番号01.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号01.Location = New System.Drawing.Point(47, 76)
        Me.Cmb列番号01.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号01.Name = "Cmb列番号01"
        Me.Cmb列番号01.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号01.TabIndex = 0
        '
        'CmbDataType01
        '
        Me.CmbDataType01.FormattingEnabled = True
        Me.CmbDataType01.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType01.Location = New System.Drawing.Point(100, 76)
        Me.CmbDataType01.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType01.Name = "CmbDataType01"
        Me.CmbDataType01.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType01.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "列番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "列ﾃﾞｰﾀﾀｲﾌﾟ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(192, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "合計"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(236, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "少数桁数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Cmb少数桁数01
        '
        Me.Cmb少数桁数01.FormattingEnabled = True
        Me.Cmb少数桁数01.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数01.Location = New System.Drawing.Point(236, 76)
        Me.Cmb少数桁数01.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数01.Name = "Cmb少数桁数01"
        Me.Cmb少数桁数01.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数01.TabIndex = 6
        Me.Cmb少数桁数01.Text = "0"
        '
        'Chk合計01
        '
        Me.Chk合計01.AutoSize = True
        Me.Chk合計01.Location = New System.Drawing.Point(208, 80)
        Me.Chk合計01.Name = "Chk合計01"
        Me.Chk合計01.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計01.TabIndex = 7
        Me.Chk合計01.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 24)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "No"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 24)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "1"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 24)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "2"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計02
        '
        Me.Chk合計02.AutoSize = True
        Me.Chk合計02.Location = New System.Drawing.Point(208, 104)
        Me.Chk合計02.Name = "Chk合計02"
        Me.Chk合計02.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計02.TabIndex = 13
        Me.Chk合計02.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数02
        '
        Me.Cmb少数桁数02.FormattingEnabled = True
        Me.Cmb少数桁数02.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数02.Location = New System.Drawing.Point(236, 100)
        Me.Cmb少数桁数02.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数02.Name = "Cmb少数桁数02"
        Me.Cmb少数桁数02.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数02.TabIndex = 12
        Me.Cmb少数桁数02.Text = "0"
        '
        'CmbDataType02
        '
        Me.CmbDataType02.FormattingEnabled = True
        Me.CmbDataType02.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType02.Location = New System.Drawing.Point(100, 100)
        Me.CmbDataType02.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType02.Name = "CmbDataType02"
        Me.CmbDataType02.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType02.TabIndex = 11
        '
        'Cmb列番号02
        '
        Me.Cmb列番号02.FormattingEnabled = True
        Me.Cmb列番号02.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号02.Location = New System.Drawing.Point(47, 100)
        Me.Cmb列番号02.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号02.Name = "Cmb列番号02"
        Me.Cmb列番号02.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号02.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(24, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 24)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "3"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計03
        '
        Me.Chk合計03.AutoSize = True
        Me.Chk合計03.Location = New System.Drawing.Point(208, 128)
        Me.Chk合計03.Name = "Chk合計03"
        Me.Chk合計03.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計03.TabIndex = 18
        Me.Chk合計03.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数03
        '
        Me.Cmb少数桁数03.FormattingEnabled = True
        Me.Cmb少数桁数03.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数03.Location = New System.Drawing.Point(236, 124)
        Me.Cmb少数桁数03.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数03.Name = "Cmb少数桁数03"
        Me.Cmb少数桁数03.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数03.TabIndex = 17
        Me.Cmb少数桁数03.Text = "0"
        '
        'CmbDataType03
        '
        Me.CmbDataType03.FormattingEnabled = True
        Me.CmbDataType03.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType03.Location = New System.Drawing.Point(100, 124)
        Me.CmbDataType03.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType03.Name = "CmbDataType03"
        Me.CmbDataType03.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType03.TabIndex = 16
        '
        'Cmb列番号03
        '
        Me.Cmb列番号03.FormattingEnabled = True
        Me.Cmb列番号03.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号03.Location = New System.Drawing.Point(47, 124)
        Me.Cmb列番号03.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号03.Name = "Cmb列番号03"
        Me.Cmb列番号03.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号03.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(24, 124)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 24)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "4"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計04
        '
        Me.Chk合計04.AutoSize = True
        Me.Chk合計04.Location = New System.Drawing.Point(208, 152)
        Me.Chk合計04.Name = "Chk合計04"
        Me.Chk合計04.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計04.TabIndex = 23
        Me.Chk合計04.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数04
        '
        Me.Cmb少数桁数04.FormattingEnabled = True
        Me.Cmb少数桁数04.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数04.Location = New System.Drawing.Point(236, 148)
        Me.Cmb少数桁数04.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数04.Name = "Cmb少数桁数04"
        Me.Cmb少数桁数04.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数04.TabIndex = 22
        Me.Cmb少数桁数04.Text = "0"
        '
        'CmbDataType04
        '
        Me.CmbDataType04.FormattingEnabled = True
        Me.CmbDataType04.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType04.Location = New System.Drawing.Point(100, 148)
        Me.CmbDataType04.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType04.Name = "CmbDataType04"
        Me.CmbDataType04.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType04.TabIndex = 21
        '
        'Cmb列番号04
        '
        Me.Cmb列番号04.FormattingEnabled = True
        Me.Cmb列番号04.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号04.Location = New System.Drawing.Point(47, 148)
        Me.Cmb列番号04.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号04.Name = "Cmb列番号04"
        Me.Cmb列番号04.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号04.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(24, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 24)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "5"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計05
        '
        Me.Chk合計05.AutoSize = True
        Me.Chk合計05.Location = New System.Drawing.Point(208, 176)
        Me.Chk合計05.Name = "Chk合計05"
        Me.Chk合計05.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計05.TabIndex = 28
        Me.Chk合計05.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数05
        '
        Me.Cmb少数桁数05.FormattingEnabled = True
        Me.Cmb少数桁数05.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数05.Location = New System.Drawing.Point(236, 172)
        Me.Cmb少数桁数05.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数05.Name = "Cmb少数桁数05"
        Me.Cmb少数桁数05.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数05.TabIndex = 27
        Me.Cmb少数桁数05.Text = "0"
        '
        'CmbDataType05
        '
        Me.CmbDataType05.FormattingEnabled = True
        Me.CmbDataType05.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType05.Location = New System.Drawing.Point(100, 172)
        Me.CmbDataType05.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType05.Name = "CmbDataType05"
        Me.CmbDataType05.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType05.TabIndex = 26
        '
        'Cmb列番号05
        '
        Me.Cmb列番号05.FormattingEnabled = True
        Me.Cmb列番号05.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号05.Location = New System.Drawing.Point(47, 172)
        Me.Cmb列番号05.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号05.Name = "Cmb列番号05"
        Me.Cmb列番号05.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号05.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(24, 172)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 24)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "6"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計06
        '
        Me.Chk合計06.AutoSize = True
        Me.Chk合計06.Location = New System.Drawing.Point(208, 200)
        Me.Chk合計06.Name = "Chk合計06"
        Me.Chk合計06.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計06.TabIndex = 33
        Me.Chk合計06.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数06
        '
        Me.Cmb少数桁数06.FormattingEnabled = True
        Me.Cmb少数桁数06.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数06.Location = New System.Drawing.Point(236, 196)
        Me.Cmb少数桁数06.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数06.Name = "Cmb少数桁数06"
        Me.Cmb少数桁数06.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数06.TabIndex = 32
        Me.Cmb少数桁数06.Text = "0"
        '
        'CmbDataType06
        '
        Me.CmbDataType06.FormattingEnabled = True
        Me.CmbDataType06.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType06.Location = New System.Drawing.Point(100, 196)
        Me.CmbDataType06.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType06.Name = "CmbDataType06"
        Me.CmbDataType06.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType06.TabIndex = 31
        '
        'Cmb列番号06
        '
        Me.Cmb列番号06.FormattingEnabled = True
        Me.Cmb列番号06.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号06.Location = New System.Drawing.Point(47, 196)
        Me.Cmb列番号06.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号06.Name = "Cmb列番号06"
        Me.Cmb列番号06.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号06.TabIndex = 30
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(24, 196)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(26, 24)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "7"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計07
        '
        Me.Chk合計07.AutoSize = True
        Me.Chk合計07.Location = New System.Drawing.Point(208, 224)
        Me.Chk合計07.Name = "Chk合計07"
        Me.Chk合計07.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計07.TabIndex = 38
        Me.Chk合計07.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数07
        '
        Me.Cmb少数桁数07.FormattingEnabled = True
        Me.Cmb少数桁数07.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数07.Location = New System.Drawing.Point(236, 220)
        Me.Cmb少数桁数07.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数07.Name = "Cmb少数桁数07"
        Me.Cmb少数桁数07.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数07.TabIndex = 37
        Me.Cmb少数桁数07.Text = "0"
        '
        'CmbDataType07
        '
        Me.CmbDataType07.FormattingEnabled = True
        Me.CmbDataType07.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType07.Location = New System.Drawing.Point(100, 220)
        Me.CmbDataType07.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType07.Name = "CmbDataType07"
        Me.CmbDataType07.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType07.TabIndex = 36
        '
        'Cmb列番号07
        '
        Me.Cmb列番号07.FormattingEnabled = True
        Me.Cmb列番号07.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号07.Location = New System.Drawing.Point(47, 220)
        Me.Cmb列番号07.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号07.Name = "Cmb列番号07"
        Me.Cmb列番号07.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号07.TabIndex = 35
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(24, 220)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 24)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "8"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計08
        '
        Me.Chk合計08.AutoSize = True
        Me.Chk合計08.Location = New System.Drawing.Point(208, 248)
        Me.Chk合計08.Name = "Chk合計08"
        Me.Chk合計08.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計08.TabIndex = 43
        Me.Chk合計08.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数08
        '
        Me.Cmb少数桁数08.FormattingEnabled = True
        Me.Cmb少数桁数08.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数08.Location = New System.Drawing.Point(236, 244)
        Me.Cmb少数桁数08.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数08.Name = "Cmb少数桁数08"
        Me.Cmb少数桁数08.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数08.TabIndex = 42
        Me.Cmb少数桁数08.Text = "0"
        '
        'CmbDataType08
        '
        Me.CmbDataType08.FormattingEnabled = True
        Me.CmbDataType08.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType08.Location = New System.Drawing.Point(100, 244)
        Me.CmbDataType08.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType08.Name = "CmbDataType08"
        Me.CmbDataType08.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType08.TabIndex = 41
        '
        'Cmb列番号08
        '
        Me.Cmb列番号08.FormattingEnabled = True
        Me.Cmb列番号08.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号08.Location = New System.Drawing.Point(47, 244)
        Me.Cmb列番号08.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号08.Name = "Cmb列番号08"
        Me.Cmb列番号08.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号08.TabIndex = 40
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(24, 244)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 24)
        Me.Label14.TabIndex = 49
        Me.Label14.Text = "9"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計09
        '
        Me.Chk合計09.AutoSize = True
        Me.Chk合計09.Location = New System.Drawing.Point(208, 272)
        Me.Chk合計09.Name = "Chk合計09"
        Me.Chk合計09.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計09.TabIndex = 48
        Me.Chk合計09.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数09
        '
        Me.Cmb少数桁数09.FormattingEnabled = True
        Me.Cmb少数桁数09.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数09.Location = New System.Drawing.Point(236, 268)
        Me.Cmb少数桁数09.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数09.Name = "Cmb少数桁数09"
        Me.Cmb少数桁数09.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数09.TabIndex = 47
        Me.Cmb少数桁数09.Text = "0"
        '
        'CmbDataType09
        '
        Me.CmbDataType09.FormattingEnabled = True
        Me.CmbDataType09.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType09.Location = New System.Drawing.Point(100, 268)
        Me.CmbDataType09.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType09.Name = "CmbDataType09"
        Me.CmbDataType09.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType09.TabIndex = 46
        '
        'Cmb列番号09
        '
        Me.Cmb列番号09.FormattingEnabled = True
        Me.Cmb列番号09.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号09.Location = New System.Drawing.Point(47, 268)
        Me.Cmb列番号09.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号09.Name = "Cmb列番号09"
        Me.Cmb列番号09.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号09.TabIndex = 45
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(24, 268)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 24)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "10"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計10
        '
        Me.Chk合計10.AutoSize = True
        Me.Chk合計10.Location = New System.Drawing.Point(208, 296)
        Me.Chk合計10.Name = "Chk合計10"
        Me.Chk合計10.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計10.TabIndex = 53
        Me.Chk合計10.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数10
        '
        Me.Cmb少数桁数10.FormattingEnabled = True
        Me.Cmb少数桁数10.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数10.Location = New System.Drawing.Point(236, 292)
        Me.Cmb少数桁数10.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数10.Name = "Cmb少数桁数10"
        Me.Cmb少数桁数10.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数10.TabIndex = 52
        Me.Cmb少数桁数10.Text = "0"
        '
        'CmbDataType10
        '
        Me.CmbDataType10.FormattingEnabled = True
        Me.CmbDataType10.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType10.Location = New System.Drawing.Point(100, 292)
        Me.CmbDataType10.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType10.Name = "CmbDataType10"
        Me.CmbDataType10.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType10.TabIndex = 51
        '
        'Cmb列番号10
        '
        Me.Cmb列番号10.FormattingEnabled = True
        Me.Cmb列番号10.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号10.Location = New System.Drawing.Point(47, 292)
        Me.Cmb列番号10.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号10.Name = "Cmb列番号10"
        Me.Cmb列番号10.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号10.TabIndex = 50
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(24, 292)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 24)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "11"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計11
        '
        Me.Chk合計11.AutoSize = True
        Me.Chk合計11.Location = New System.Drawing.Point(208, 320)
        Me.Chk合計11.Name = "Chk合計11"
        Me.Chk合計11.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計11.TabIndex = 58
        Me.Chk合計11.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数11
        '
        Me.Cmb少数桁数11.FormattingEnabled = True
        Me.Cmb少数桁数11.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数11.Location = New System.Drawing.Point(236, 316)
        Me.Cmb少数桁数11.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数11.Name = "Cmb少数桁数11"
        Me.Cmb少数桁数11.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数11.TabIndex = 57
        Me.Cmb少数桁数11.Text = "0"
        '
        'CmbDataType11
        '
        Me.CmbDataType11.FormattingEnabled = True
        Me.CmbDataType11.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType11.Location = New System.Drawing.Point(100, 316)
        Me.CmbDataType11.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType11.Name = "CmbDataType11"
        Me.CmbDataType11.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType11.TabIndex = 56
        '
        'Cmb列番号11
        '
        Me.Cmb列番号11.FormattingEnabled = True
        Me.Cmb列番号11.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号11.Location = New System.Drawing.Point(47, 316)
        Me.Cmb列番号11.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号11.Name = "Cmb列番号11"
        Me.Cmb列番号11.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号11.TabIndex = 55
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(24, 316)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(26, 24)
        Me.Label17.TabIndex = 64
        Me.Label17.Text = "12"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計12
        '
        Me.Chk合計12.AutoSize = True
        Me.Chk合計12.Location = New System.Drawing.Point(492, 272)
        Me.Chk合計12.Name = "Chk合計12"
        Me.Chk合計12.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計12.TabIndex = 63
        Me.Chk合計12.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数12
        '
        Me.Cmb少数桁数12.FormattingEnabled = True
        Me.Cmb少数桁数12.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数12.Location = New System.Drawing.Point(520, 268)
        Me.Cmb少数桁数12.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数12.Name = "Cmb少数桁数12"
        Me.Cmb少数桁数12.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数12.TabIndex = 62
        Me.Cmb少数桁数12.Text = "0"
        '
        'CmbDataType12
        '
        Me.CmbDataType12.FormattingEnabled = True
        Me.CmbDataType12.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType12.Location = New System.Drawing.Point(384, 268)
        Me.CmbDataType12.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType12.Name = "CmbDataType12"
        Me.CmbDataType12.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType12.TabIndex = 61
        '
        'Cmb列番号12
        '
        Me.Cmb列番号12.FormattingEnabled = True
        Me.Cmb列番号12.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号12.Location = New System.Drawing.Point(331, 268)
        Me.Cmb列番号12.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号12.Name = "Cmb列番号12"
        Me.Cmb列番号12.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号12.TabIndex = 60
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(308, 268)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 24)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "13"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計13
        '
        Me.Chk合計13.AutoSize = True
        Me.Chk合計13.Location = New System.Drawing.Point(492, 296)
        Me.Chk合計13.Name = "Chk合計13"
        Me.Chk合計13.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計13.TabIndex = 68
        Me.Chk合計13.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数13
        '
        Me.Cmb少数桁数13.FormattingEnabled = True
        Me.Cmb少数桁数13.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数13.Location = New System.Drawing.Point(520, 292)
        Me.Cmb少数桁数13.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数13.Name = "Cmb少数桁数13"
        Me.Cmb少数桁数13.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数13.TabIndex = 67
        Me.Cmb少数桁数13.Text = "0"
        '
        'CmbDataType13
        '
        Me.CmbDataType13.FormattingEnabled = True
        Me.CmbDataType13.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType13.Location = New System.Drawing.Point(384, 292)
        Me.CmbDataType13.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType13.Name = "CmbDataType13"
        Me.CmbDataType13.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType13.TabIndex = 66
        '
        'Cmb列番号13
        '
        Me.Cmb列番号13.FormattingEnabled = True
        Me.Cmb列番号13.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号13.Location = New System.Drawing.Point(331, 292)
        Me.Cmb列番号13.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号13.Name = "Cmb列番号13"
        Me.Cmb列番号13.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号13.TabIndex = 65
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(308, 292)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 24)
        Me.Label19.TabIndex = 74
        Me.Label19.Text = "14"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計14
        '
        Me.Chk合計14.AutoSize = True
        Me.Chk合計14.Location = New System.Drawing.Point(492, 320)
        Me.Chk合計14.Name = "Chk合計14"
        Me.Chk合計14.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計14.TabIndex = 73
        Me.Chk合計14.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数14
        '
        Me.Cmb少数桁数14.FormattingEnabled = True
        Me.Cmb少数桁数14.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数14.Location = New System.Drawing.Point(520, 316)
        Me.Cmb少数桁数14.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数14.Name = "Cmb少数桁数14"
        Me.Cmb少数桁数14.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数14.TabIndex = 72
        Me.Cmb少数桁数14.Text = "0"
        '
        'CmbDataType14
        '
        Me.CmbDataType14.FormattingEnabled = True
        Me.CmbDataType14.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType14.Location = New System.Drawing.Point(384, 316)
        Me.CmbDataType14.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType14.Name = "CmbDataType14"
        Me.CmbDataType14.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType14.TabIndex = 71
        '
        'Cmb列番号14
        '
        Me.Cmb列番号14.FormattingEnabled = True
        Me.Cmb列番号14.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号14.Location = New System.Drawing.Point(331, 316)
        Me.Cmb列番号14.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号14.Name = "Cmb列番号14"
        Me.Cmb列番号14.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号14.TabIndex = 70
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(308, 316)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(26, 24)
        Me.Label20.TabIndex = 79
        Me.Label20.Text = "15"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Chk合計00
        '
        Me.Chk合計00.AutoSize = True
        Me.Chk合計00.Location = New System.Drawing.Point(209, 56)
        Me.Chk合計00.Name = "Chk合計00"
        Me.Chk合計00.Size = New System.Drawing.Size(15, 14)
        Me.Chk合計00.TabIndex = 83
        Me.Chk合計00.UseVisualStyleBackColor = True
        '
        'Cmb少数桁数00
        '
        Me.Cmb少数桁数00.FormattingEnabled = True
        Me.Cmb少数桁数00.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.Cmb少数桁数00.Location = New System.Drawing.Point(237, 52)
        Me.Cmb少数桁数00.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb少数桁数00.Name = "Cmb少数桁数00"
        Me.Cmb少数桁数00.Size = New System.Drawing.Size(64, 23)
        Me.Cmb少数桁数00.TabIndex = 82
        Me.Cmb少数桁数00.Text = "0"
        '
        'CmbDataType00
        '
        Me.CmbDataType00.FormattingEnabled = True
        Me.CmbDataType00.Items.AddRange(New Object() {"", "文字", "整数", "通貨", "日付", "JAN8", "JAN13", "Code39", "QRcode"})
        Me.CmbDataType00.Location = New System.Drawing.Point(101, 52)
        Me.CmbDataType00.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataType00.Name = "CmbDataType00"
        Me.CmbDataType00.Size = New System.Drawing.Size(92, 23)
        Me.CmbDataType00.TabIndex = 81
        '
        'Cmb列番号00
        '
        Me.Cmb列番号00.FormattingEnabled = True
        Me.Cmb列番号00.Items.AddRange(New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.Cmb列番号00.Location = New System.Drawing.Point(48, 52)
        Me.Cmb列番号00.Margin = New System.Windows.Forms.Padding(4)
        Me.Cmb列番号00.Name = "Cmb列番号00"
        Me.Cmb列番号00.Size = New System.Drawing.Size(52, 23)
        Me.Cmb列番号00.TabIndex = 80
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(-4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(656, 24)
        Me.Label21.TabIndex = 84
        Me.Label21.Text = "      TablePrint の列フォーマット文字列作成"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn作成
        '
        Me.btn作成.Location = New System.Drawing.Point(24, 344)
        Me.btn作成.Name = "btn作成"
        Me.btn作成.Size = New System.Drawing.Size(276, 24)
        Me.btn作成.TabIndex = 85
        Me.btn作成.TabStop = False
        Me.btn作成.Text = "作成 & クリップボードへコピー"
        Me.btn作成.UseVisualStyleBackColor = True
        '
        'btn画面クリア
        '
        Me.btn画面クリア.Location = New System.Drawing.Point(304, 344)
        Me.btn画面クリア.Name = "btn画面クリア"
        Me.btn画面クリア.Size = New System.Drawing.Size(180, 24)
        Me.btn画面クリア.TabIndex = 86
        Me.btn画面クリア.TabStop = False
        Me.btn画面クリア.Text = "画面クリア"
        Me.btn画面クリア.UseVisualStyleBackColor = True
        '
        'btn終了
        '
        Me.btn終了.Location = New System.Drawing.Point(488, 344)
        Me.btn終了.Name = "btn終了"
        Me.btn終了.Size = New System.Drawing.Size(132, 24)
        Me.btn終了.TabIndex = 87
        Me.btn終了.TabStop = False
        Me.btn終了.Text = "終了"
        Me.btn終了.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(304, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(320, 16)
        Me.Label22.TabIndex = 88
        Me.Label22.Text = "TablePrintの列フォーマットの書式を作成します。"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(304, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(320, 16)
        Me.Label23.TabIndex = 89
        Me.Label23.Text = "列番号：  作成したい列の番号を指定。（左列の番号は、１ ）"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(304, 96)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(320, 16)
        Me.Label24.TabIndex = 90
        Me.Label24.Text = "列ﾃﾞｰﾀﾀｲﾌﾟ：  列のデータタイプを指定。"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(304, 116)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(320, 16)
        Me.Label25.TabIndex = 91
        Me.Label25.Text = "合計：  整数、通貨列の場合、合計計算が可能です。"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(304, 136)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(320, 16)
        Me.Label26.TabIndex = 92
        Me.Label26.Text = "少数桁数：  通貨型の場合、少数部の桁数を指定可能です。"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(304, 224)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(320, 16)
        Me.Label27.TabIndex = 93
        Me.Label27.Text = "        書式を決めています。"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(304, 176)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(320, 16)
        Me.Label28.TabIndex = 94
        Me.Label28.Text = "作成結果は、クリップボードにコピーされます。"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(304, 204)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(320, 16)
        Me.Label29.TabIndex = 95
        Me.Label29.Text = "注意）フォーマットを指定していない列は、列のデータ型を推定して"
        '
        'TxtAns
        '
        Me.TxtAns.Location = New System.Drawing.Point(4, 372)
        Me.TxtAns.Name = "TxtAns"
        Me.TxtAns.ReadOnly = True
        Me.TxtAns.Size = New System.Drawing.Size(616, 22)
        Me.TxtAns.TabIndex = 96
        Me.TxtAns.TabStop = False
        '
        'Frm列フォーマット作成
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 398)
        Me.Controls.Add(Me.TxtAns)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btn終了)
        Me.Controls.Add(Me.btn画面クリア)
        Me.Controls.Add(Me.btn作成)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Chk合計00)
        Me.Controls.Add(Me.Cmb少数桁数00)
        Me.Controls.Add(Me.CmbDataType00)
        Me.Controls.Add(Me.Cmb列番号00)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Chk合計14)
        Me.Controls.Add(Me.Cmb少数桁数14)
        Me.Controls.Add(Me.CmbDataType14)
        Me.Controls.Add(Me.Cmb列番号14)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Chk合計13)
        Me.Controls.Add(Me.Cmb少数桁数13)
        Me.Controls.Add(Me.CmbDataType13)
        Me.Controls.Add(Me.Cmb列番号13)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Chk合計12)
        Me.Controls.Add(Me.Cmb少数桁数12)
        Me.Controls.Add(Me.CmbDataType12)
        Me.Controls.Add(Me.Cmb列番号12)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Chk合計11)
        Me.Controls.Add(Me.Cmb少数桁数11)
        Me.Controls.Add(Me.CmbDataType11)
        Me.Controls.Add(Me.Cmb列番号11)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Chk合計10)
        Me.Controls.Add(Me.Cmb少数桁数10)
        Me.Controls.Add(Me.CmbDataType10)
        Me.Controls.Add(Me.Cmb列番号10)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Chk合計09)
        Me.Controls.Add(Me.Cmb少数桁数09)
        Me.Controls.Add(Me.CmbDataType09)
        Me.Controls.Add(Me.Cmb列番号09)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Chk合計08)
        Me.Controls.Add(Me.Cmb少数桁数08)
        Me.Controls.Add(Me.CmbDataType08)
        Me.Controls.Add(Me.Cmb列番号08)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Chk合計07)
        Me.Controls.Add(Me.Cmb少数桁数07)
        Me.Controls.Add(Me.CmbDataType07)
        Me.Controls.Add(Me.Cmb列番号07)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Chk合計06)
        Me.Controls.Add(Me.Cmb少数桁数06)
        Me.Controls.Add(Me.CmbDataType06)
        Me.Controls.Add(Me.Cmb列番号06)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Chk合計05)
        Me.Controls.Add(Me.Cmb少数桁数05)
        Me.Controls.Add(Me.CmbDataType05)
        Me.Controls.Add(Me.Cmb列番号05)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Chk合計04)
        Me.Controls.Add(Me.Cmb少数桁数04)
        Me.Controls.Add(Me.CmbDataType04)
        Me.Controls.Add(Me.Cmb列番号04)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Chk合計03)
        Me.Controls.Add(Me.Cmb少数桁数03)
        Me.Controls.Add(Me.CmbDataType03)
        Me.Controls.Add(Me.Cmb列番号03)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Chk合計02)
        Me.Controls.Add(Me.Cmb少数桁数02)
        Me.Controls.Add(Me.CmbDataType02)
        Me.Controls.Add(Me.Cmb列番号02)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Chk合計01)
        Me.Controls.Add(Me.Cmb少数桁数01)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbDataType01)
        Me.Controls.Add(Me.Cmb列番号01)
        Me.Controls.Add(Me.Label5)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Frm列フォーマット作成"
        Me.Text = "列フォーマット作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cmb列番号01 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType01 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Cmb少数桁数01 As System.Windows.Forms.ComboBox
    Friend WithEvents Chk合計01 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Chk合計02 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数02 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType02 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号02 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Chk合計03 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数03 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType03 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号03 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk合計04 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数04 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType04 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号04 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Chk合計05 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数05 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType05 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号05 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk合計06 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数06 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType06 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号06 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Chk合計07 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数07 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType07 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号07 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Chk合計08 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数08 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType08 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号08 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Chk合計09 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数09 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType09 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号09 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Chk合計10 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数10 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType10 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Chk合計11 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数11 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType11 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Chk合計12 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数12 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType12 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号12 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Chk合計13 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数13 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType13 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Chk合計14 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数14 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType14 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号14 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Chk合計00 As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb少数桁数00 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDataType00 As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb列番号00 As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btn作成 As System.Windows.Forms.Button
    Friend WithEvents btn画面クリア As System.Windows.Forms.Button
    Friend WithEvents btn終了 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtAns As System.Windows.Forms.TextBox
End Class
