Imports TablePrint

''' <summary>
''' Checks that a wrong name and release key are refused without leaving the trial state.
''' </summary>
Public Class ReleaseKeyTests

    <Fact>
    Public Sub WrongNameAndKeyAreRefusedAndTheTrialStays()
        Dim tp As New ClsTablePrint("", "")
        ' Before registering, the product must be in the trial state.
        Assert.Equal(Mod_Releasekey3.cReleasekey3_認証_試用, Mod_Releasekey3.Releasekey3_OK())
        Dim shown As New List(Of String)
        Dim registered As Boolean = True

        Dim windows = WithDialogs(Sub() registered = tp.解除キー登録画面表示("TablePrint.dll の解除キー登録", "TablePrint.DLL の解除キーを登録します。"),
                                  Sub(f)
                                      ' Any window other than the registration dialog, such as the
                                      ' refusal message, is closed unanswered.
                                      If f.Name <> "Frm解除キー登録" Then f.Close() : Return
                                      shown.AddRange({Find(Of Label)(f, "lbl製品名").Text, Find(Of Label)(f, "lblインストール日").Text, Find(Of Label)(f, "lbl認証状態").Text, Find(Of Label)(f, "lblメッセージ1").Text})
                                      Find(Of TextBox)(f, "txt氏名").Text = "Test User"
                                      Find(Of TextBox)(f, "txt解除キー").Text = "1234-5678-9012"
                                      Find(Of Button)(f, "btn登録").PerformClick()
                                  End Sub)

        Assert.False(registered)
        ' Product name and 30 remaining trial days; the install date is only required to be
        ' non-empty.
        Assert.Equal({"TablePrint", "残日数 30"}, shown.Take(2))
        Assert.NotEqual("", shown(2))
        ' The first argument, passed as the caption, is shown in the dialog's first message label.
        Assert.Equal("TablePrint.dll の解除キー登録", shown(3))
        ' The dialog, then the code's refusal, which names the key it refused.
        Assert.Equal(2, windows.Count)
        Assert.Contains("1234-5678-9012", TextOf(windows(1)))
        ' The refused key leaves the state at trial.
        Assert.Equal(Mod_Releasekey3.cReleasekey3_認証_試用, Mod_Releasekey3.Releasekey3_OK())
    End Sub

End Class
