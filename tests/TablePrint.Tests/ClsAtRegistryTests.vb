Imports TablePrint

Public Class ClsAtRegistryTests

    <Fact>
    Public Sub SettingsAndWindowPositionsAreWrittenAndReadBack()
        ' Values live under HKCU\Software\TablePrintTests, which Finally removes.
        Dim reg As New ClsAtRegistry("TablePrintTests", "")
        Try
            ' A set returns 1; the trailing space of "A3 " is gone on reading back.
            Assert.Equal(1, reg.AtRegistrySet("App", "Print", "用紙", "A3 "))
            Assert.Equal(1, reg.AtRegistrySet("App", "Print", "Size", 12))
            Assert.Equal("A3", reg.AtRegistryRead("App", "Print", "用紙", "A4"))
            Assert.Equal(12, CInt(reg.AtRegistryRead("App", "Print", "Size", 10)))
            ' A missing value, or a missing key, both give the caller's default.
            Assert.Equal("A4", reg.AtRegistryRead("App", "Print", "Missing", "A4"))
            Assert.Equal("A4", reg.AtRegistryRead("App", "NoKey", "用紙", "A4"))

            Using saved As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(120, 80, 400, 300)}
                ' The saved bounds come back exactly on a fresh form.
                reg.AtRegistry画面表示位置保存(saved, "App", "Window")
            End Using
            Using restored As New Form
                reg.AtRegistry画面表示位置読込_表示(restored, "App", "Window")
                Assert.Equal(New Rectangle(120, 80, 400, 300), restored.Bounds)
            End Using

            ' A position off the screen, or a size below the minimum, is not restored: the window
            ' gets the default size and is centred.
            reg.AtRegistrySet("App", "Window", "FmLeft", "-500")
            reg.AtRegistrySet("App", "Window", "FmWidth", "100")
            Using restored As New Form
                reg.AtRegistry画面表示位置読込_表示(restored, "App", "Window", 500, 300)
                Dim screen = SystemInformation.WorkingArea
                ' Only the left edge is recomputed, as (working width − 500) \ 2, e.g. 710 on a
                ' 1920-wide area; the saved top of 80 is kept.
                Assert.Equal(New Rectangle((screen.Width - 500) \ 2, 80, 500, 300), restored.Bounds)
            End Using

            ' A shorter list saved over a longer one leaves none of the old items behind.
            reg.AtRegistrySetArr("App", "List", "Item", {"a", "b", "c"}, 5)
            reg.AtRegistrySetArr("App", "List", "Item", {"x"}, 5)
            Assert.Equal({"x"}, reg.AtRegistryReadArr("App", "List", "Item", 5))
            ' Deleting a value under a key that does not exist must not throw.
            reg.AtRegistryDeleteValue("App", "NoKey", "Item000")
            reg.AtRegistryDeleteApp("App")
            ' After the app branch is deleted, reads fall back to the default.
            Assert.Equal("A4", reg.AtRegistryRead("App", "Print", "用紙", "A4"))
        Finally
            ' With False, DeleteSubKeyTree does not throw when the tree is already gone.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\TablePrintTests", False)
        End Try
    End Sub

End Class
