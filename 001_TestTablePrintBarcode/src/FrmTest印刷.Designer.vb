<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTest印刷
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btn印刷設定 = New System.Windows.Forms.Button()
        Me.btnPreviewDBODBC = New System.Windows.Forms.Button()
        Me.btnPreviewDBOledb = New System.Windows.Forms.Button()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.btnデータグリッドにデータ表示 = New System.Windows.Forms.Button()
        Me.btnデータグリッドを印刷 = New System.Windows.Forms.Button()
        Me.btnPreview01 = New System.Windows.Forms.Button()
        Me.lblBarCodeLicense = New System.Windows.Forms.Label()
        Me.btn解除キー登録 = New System.Windows.Forms.Button()
        Me.btn列書式作成 = New System.Windows.Forms.Button()
        Me.LblVersion = New System.Windows.Forms.Label()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(12, 36)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(120, 28)
        Me.btnPreview.TabIndex = 1
        Me.btnPreview.Text = "CSVデータ 印刷"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btn印刷設定
        '
        Me.btn印刷設定.Location = New System.Drawing.Point(12, 8)
        Me.btn印刷設定.Name = "btn印刷設定"
        Me.btn印刷設定.Size = New System.Drawing.Size(120, 28)
        Me.btn印刷設定.TabIndex = 3
        Me.btn印刷設定.Text = "印刷設定"
        Me.btn印刷設定.UseVisualStyleBackColor = True
        '
        'btnPreviewDBODBC
        '
        Me.btnPreviewDBODBC.Location = New System.Drawing.Point(136, 36)
        Me.btnPreviewDBODBC.Name = "btnPreviewDBODBC"
        Me.btnPreviewDBODBC.Size = New System.Drawing.Size(120, 28)
        Me.btnPreviewDBODBC.TabIndex = 4
        Me.btnPreviewDBODBC.Text = "DB(ODBC)  印刷"
        Me.btnPreviewDBODBC.UseVisualStyleBackColor = True
        '
        'btnPreviewDBOledb
        '
        Me.btnPreviewDBOledb.Location = New System.Drawing.Point(136, 64)
        Me.btnPreviewDBOledb.Name = "btnPreviewDBOledb"
        Me.btnPreviewDBOledb.Size = New System.Drawing.Size(120, 28)
        Me.btnPreviewDBOledb.TabIndex = 5
        Me.btnPreviewDBOledb.Text = "DB(Oledb) 印刷"
        Me.btnPreviewDBOledb.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(8, 96)
        Me.dgv.Name = "dgv"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.dgv.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.RowTemplate.Height = 21
        Me.dgv.Size = New System.Drawing.Size(368, 220)
        Me.dgv.TabIndex = 2093
        Me.dgv.TabStop = False
        '
        'btnデータグリッドにデータ表示
        '
        Me.btnデータグリッドにデータ表示.Location = New System.Drawing.Point(260, 36)
        Me.btnデータグリッドにデータ表示.Name = "btnデータグリッドにデータ表示"
        Me.btnデータグリッドにデータ表示.Size = New System.Drawing.Size(120, 28)
        Me.btnデータグリッドにデータ表示.TabIndex = 2094
        Me.btnデータグリッドにデータ表示.Text = "データテーブル印刷"
        Me.btnデータグリッドにデータ表示.UseVisualStyleBackColor = True
        '
        'btnデータグリッドを印刷
        '
        Me.btnデータグリッドを印刷.Location = New System.Drawing.Point(260, 64)
        Me.btnデータグリッドを印刷.Name = "btnデータグリッドを印刷"
        Me.btnデータグリッドを印刷.Size = New System.Drawing.Size(120, 28)
        Me.btnデータグリッドを印刷.TabIndex = 2095
        Me.btnデータグリッドを印刷.Text = "データグリッドを印刷"
        Me.btnデータグリッドを印刷.UseVisualStyleBackColor = True
        '
        'btnPreview01
        '
        Me.btnPreview01.Location = New System.Drawing.Point(12, 64)
        Me.btnPreview01.Name = "btnPreview01"
        Me.btnPreview01.Size = New System.Drawing.Size(120, 28)
        Me.btnPreview01.TabIndex = 2096
        Me.btnPreview01.Text = "BarCode 印刷"
        Me.btnPreview01.UseVisualStyleBackColor = True
        '
        'lblBarCodeLicense
        '
        Me.lblBarCodeLicense.AutoSize = True
        Me.lblBarCodeLicense.Location = New System.Drawing.Point(12, 324)
        Me.lblBarCodeLicense.Name = "lblBarCodeLicense"
        Me.lblBarCodeLicense.Size = New System.Drawing.Size(295, 12)
        Me.lblBarCodeLicense.TabIndex = 2097
        Me.lblBarCodeLicense.Text = "バーコードの印刷には、  DotNetBarcode  を使用しています。"
        '
        'btn解除キー登録
        '
        Me.btn解除キー登録.Location = New System.Drawing.Point(136, 8)
        Me.btn解除キー登録.Name = "btn解除キー登録"
        Me.btn解除キー登録.Size = New System.Drawing.Size(120, 28)
        Me.btn解除キー登録.TabIndex = 2098
        Me.btn解除キー登録.Text = "解除キー登録"
        Me.btn解除キー登録.UseVisualStyleBackColor = True
        '
        'btn列書式作成
        '
        Me.btn列書式作成.Location = New System.Drawing.Point(260, 8)
        Me.btn列書式作成.Name = "btn列書式作成"
        Me.btn列書式作成.Size = New System.Drawing.Size(120, 28)
        Me.btn列書式作成.TabIndex = 2100
        Me.btn列書式作成.Text = "列書式 作成"
        Me.btn列書式作成.UseVisualStyleBackColor = True
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Location = New System.Drawing.Point(12, 340)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(44, 12)
        Me.LblVersion.TabIndex = 2101
        Me.LblVersion.Text = "Version"
        '
        'FrmTest印刷
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(387, 354)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.btn列書式作成)
        Me.Controls.Add(Me.btn解除キー登録)
        Me.Controls.Add(Me.lblBarCodeLicense)
        Me.Controls.Add(Me.btnPreview01)
        Me.Controls.Add(Me.btnデータグリッドを印刷)
        Me.Controls.Add(Me.btnデータグリッドにデータ表示)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.btnPreviewDBOledb)
        Me.Controls.Add(Me.btnPreviewDBODBC)
        Me.Controls.Add(Me.btn印刷設定)
        Me.Controls.Add(Me.btnPreview)
        Me.Name = "FrmTest印刷"
        Me.Text = "Table Print テスト ＆ サンプル画面"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btn印刷設定 As System.Windows.Forms.Button
    Friend WithEvents btnPreviewDBODBC As System.Windows.Forms.Button
    Friend WithEvents btnPreviewDBOledb As System.Windows.Forms.Button
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnデータグリッドにデータ表示 As System.Windows.Forms.Button
    Friend WithEvents btnデータグリッドを印刷 As System.Windows.Forms.Button
    Friend WithEvents btnPreview01 As System.Windows.Forms.Button
    Friend WithEvents lblBarCodeLicense As System.Windows.Forms.Label
    Friend WithEvents btn解除キー登録 As System.Windows.Forms.Button
    Friend WithEvents btn列書式作成 As System.Windows.Forms.Button
    Friend WithEvents LblVersion As System.Windows.Forms.Label

End Class
