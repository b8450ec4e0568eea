<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReleaseKeyForm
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
        Me.ProductLabel = New System.Windows.Forms.Label()
        Me.InstallDateLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.FirstMessageLabel = New System.Windows.Forms.Label()
        Me.SecondMessageLabel = New System.Windows.Forms.Label()
        Me.RegistrantLabel = New System.Windows.Forms.Label()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.KeyTextBox = New System.Windows.Forms.TextBox()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ProductLabel
        '
        Me.ProductLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ProductLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ProductLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProductLabel.Location = New System.Drawing.Point(0, 8)
        Me.ProductLabel.Name = "lbl製品名"
        Me.ProductLabel.Size = New System.Drawing.Size(360, 24)
        Me.ProductLabel.TabIndex = 0
        Me.ProductLabel.Text = ""
        '
        'InstallDateLabel
        '
        Me.InstallDateLabel.Location = New System.Drawing.Point(16, 40)
        Me.InstallDateLabel.Name = "lblインストール日"
        Me.InstallDateLabel.Size = New System.Drawing.Size(160, 16)
        Me.InstallDateLabel.TabIndex = 1
        Me.InstallDateLabel.Text = ""
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(180, 40)
        Me.StatusLabel.Name = "lbl認証状態"
        Me.StatusLabel.Size = New System.Drawing.Size(170, 16)
        Me.StatusLabel.TabIndex = 2
        Me.StatusLabel.Text = ""
        '
        'FirstMessageLabel
        '
        Me.FirstMessageLabel.Location = New System.Drawing.Point(16, 64)
        Me.FirstMessageLabel.Name = "lblメッセージ1"
        Me.FirstMessageLabel.Size = New System.Drawing.Size(330, 16)
        Me.FirstMessageLabel.TabIndex = 3
        Me.FirstMessageLabel.Text = ""
        '
        'SecondMessageLabel
        '
        Me.SecondMessageLabel.Location = New System.Drawing.Point(16, 84)
        Me.SecondMessageLabel.Name = "lblメッセージ2"
        Me.SecondMessageLabel.Size = New System.Drawing.Size(330, 16)
        Me.SecondMessageLabel.TabIndex = 4
        Me.SecondMessageLabel.Text = ""
        '
        'RegistrantLabel
        '
        Me.RegistrantLabel.Location = New System.Drawing.Point(16, 108)
        Me.RegistrantLabel.Name = "lbl登録者"
        Me.RegistrantLabel.Size = New System.Drawing.Size(330, 16)
        Me.RegistrantLabel.TabIndex = 5
        Me.RegistrantLabel.Text = ""
        '
        'NameLabel
        '
        Me.NameLabel.Location = New System.Drawing.Point(16, 138)
        Me.NameLabel.Name = "lbl氏名"
        Me.NameLabel.Size = New System.Drawing.Size(64, 16)
        Me.NameLabel.TabIndex = 6
        Me.NameLabel.Text = "氏名"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(84, 134)
        Me.NameTextBox.Name = "txt氏名"
        Me.NameTextBox.Size = New System.Drawing.Size(260, 19)
        Me.NameTextBox.TabIndex = 7
        '
        'KeyLabel
        '
        Me.KeyLabel.Location = New System.Drawing.Point(16, 166)
        Me.KeyLabel.Name = "lbl解除キー"
        Me.KeyLabel.Size = New System.Drawing.Size(64, 16)
        Me.KeyLabel.TabIndex = 8
        Me.KeyLabel.Text = "解除キー"
        '
        'KeyTextBox
        '
        Me.KeyTextBox.Location = New System.Drawing.Point(84, 162)
        Me.KeyTextBox.Name = "txt解除キー"
        Me.KeyTextBox.Size = New System.Drawing.Size(260, 19)
        Me.KeyTextBox.TabIndex = 9
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(84, 196)
        Me.RegisterButton.Name = "btn登録"
        Me.RegisterButton.Size = New System.Drawing.Size(120, 28)
        Me.RegisterButton.TabIndex = 10
        Me.RegisterButton.Text = "登録"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(224, 196)
        Me.CloseButton.Name = "btn閉じる"
        Me.CloseButton.Size = New System.Drawing.Size(120, 28)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = "閉じる"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ReleaseKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 236)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.KeyTextBox)
        Me.Controls.Add(Me.KeyLabel)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.RegistrantLabel)
        Me.Controls.Add(Me.SecondMessageLabel)
        Me.Controls.Add(Me.FirstMessageLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.InstallDateLabel)
        Me.Controls.Add(Me.ProductLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm解除キー登録"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "解除キー登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProductLabel As System.Windows.Forms.Label
    Friend WithEvents InstallDateLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents FirstMessageLabel As System.Windows.Forms.Label
    Friend WithEvents SecondMessageLabel As System.Windows.Forms.Label
    Friend WithEvents RegistrantLabel As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents KeyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
