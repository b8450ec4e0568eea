Class ReleaseKeyForm

    ''' <summary>
    ''' Set by the licence module before ShowDialog and shown on the form.
    ''' </summary>
    Public _productName As String = ""
    Public _installDate As String = ""
    Public _okMessage As String = ""
    Public _firstMessage As String = ""
    Public _secondMessage As String = ""
    Public _registrantName As String = ""
    Public _passwordName As String = ""

    ''' <summary>
    ''' Read back by the licence module after the dialog: 1 when 登録 was pressed, 0 otherwise.
    ''' </summary>
    Public _registeredName As String = ""
    Public _releaseKey As String = ""
    Public _registerResult As Integer = 0

    Private Sub ReleaseKeyForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        _registerResult = 0
        ProductLabel.Text = _productName
        InstallDateLabel.Text = _installDate
        StatusLabel.Text = _okMessage
        FirstMessageLabel.Text = _firstMessage
        SecondMessageLabel.Text = _secondMessage
        RegistrantLabel.Text = _registrantName
    End Sub

    Private Sub ReleaseKeyForm_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        _registeredName = NameTextBox.Text
        _releaseKey = KeyTextBox.Text
    End Sub

    Private Sub RegisterButton_Click(sender As System.Object, e As System.EventArgs) Handles RegisterButton.Click
        _registerResult = 1
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        _registerResult = 0
        Me.Close()
    End Sub

End Class
