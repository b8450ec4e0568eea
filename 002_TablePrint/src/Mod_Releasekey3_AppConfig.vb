' Holds this program's fixed release-key settings and passes them, along with values from the
' caller, to Mod_Releasekey3.Releasekey3_new.
Option Explicit On


Public Module Mod_Releasekey3_AppConfig

    ''' <summary>
    ''' Each argument defaults to an empty string, so callers may pass any subset; the private
    ''' constants below are always forwarded unchanged after them.
    ''' </summary>
    Public Sub Releasekey3_AppNew(Optional A As String = "", Optional N As String = "", Optional K As String = "")
        Mod_Releasekey3.Releasekey3_new(A, N, K, Releasekey21_pref, Releasekey21_pref, Releasekey21_interval, Releasekey21_ke, Releasekey21_ketrial2, Releasekey21_ketrial1)
    End Sub

   
	Public Const Releasekey21_cVersion As String = "2.0.0.1"
    Public Const Releasekey21_cupdate As Int32 = 20150213
	
	
    Private Const Releasekey21_pref As String = "TP^000^"

    Private Const Releasekey21_username As String = "TablePrint"
    Private Const Releasekey21_interval As Int32 = 30 '30 days
    Private Const Releasekey21_ke As String = "RELEASE_KEY_PLACEHOLDER"
    Private Const Releasekey21_ketrial2 As Int32 = 10 'trials
    Private Const Releasekey21_ketrial1 As Int32 = 5 'week

End Module
