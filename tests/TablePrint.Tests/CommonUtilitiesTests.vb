Imports TablePrint

Public Class CommonUtilitiesTests

    Private ReadOnly _com As New CommonUtilities

    <Fact>
    Public Sub IniValuesAreWrittenAndReadBackWithDefaultsAndCommentsCut()
        Dim ini = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Server", "smtp.example.jp ; 送信サーバー"))
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Port", "25"))
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Print", "Port", "9100"))
        Assert.NotEqual(0, _com.VB6IniFileWriteFullPath(ini, "Mail", "Port", "587"))

        Assert.Equal("587", _com.VB6IniFileReadFullPath(ini, "Mail", "Port"))
        Assert.Equal("9100", _com.VB6IniFileReadFullPath(ini, "print", "PORT"))
        Assert.Equal("smtp.example.jp ; 送信サーバー", _com.VB6IniFileReadFullPath(ini, "Mail", "Server"))
        Assert.Equal("smtp.example.jp", _com.VB6IniFileReadFullPathCut(ini, "Mail", "Server"))
        Assert.Equal("none", _com.VB6IniFileReadFullPath(ini, "Mail", "User", "none"))
        Assert.Equal("", _com.VB6IniFileReadFullPath(ini, "NoSection", "Port"))
    End Sub

End Class
