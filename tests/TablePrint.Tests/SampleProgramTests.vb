Imports TablePrint

''' <summary>
''' The sample program's jobs, run from its window as a user runs them.
''' </summary>
Public Class SampleProgramTests

    <Fact>
    Public Sub StartOpensTheWindowInTheTrialWithTheDatabaseOpen()
        Dim messages As List(Of Form) = Nothing
        Using form = OpenSample(messages)
            Assert.True(form.Visible)
            Assert.NotNull(GetField(Of ClsTablePrint)(form, "_TablePrint"))
            Assert.Equal(Mod_Releasekey3.cReleasekey3_認証_試用, Mod_Releasekey3.Releasekey3_OK())
            Assert.Equal(ConnectionState.Open, GetField(Of Odbc.OdbcConnection)(form, "_CnOdbc").State)
        End Using
    End Sub

End Class
