' Reads, writes and deletes per-user settings under HKEY_CURRENT_USER for a desktop application.
' Most calls build a key path from a base path held in the instance plus application, module and
' sub names. Every overload funnels into AtRegistrySetFullKey or AtRegistryReadFullKey, so failure
' handling lives in those two. Higher-level helpers build on them to store string arrays and combo
' box lists, install folders, proxy settings and form positions and sizes. A saved form layout is
' read back with the same value names it was written with.
Imports Microsoft.Win32


''' <summary>
''' One instance holds a single base path, RegKEY_CURRENT_USER, set by the constructor or the
''' Company setter. All relative reads, writes and deletes resolve against that base, so changing
''' Company redirects later calls of the same instance.
''' </summary>
Public Class ClsAtRegistry
    '処理概要/機能：レジストリを読み込みする
    '                             ＬＣＣでのレジストリ利用パターン共通関数
    '                             大元の処理関数
    '   HKEY_CURRENT_USER の Software\Garrinix\アプリ名\画面名\項目\キー名の設定_読込処理
    '   一般の文字列以外は達で要setにして読み込む設定

    Public Sub New(ByVal pCompany As String, ByVal pBKey As String)
        ' A blank company name falls back to a fixed default, so the base path never collapses to
        ' "Software\\Reg\\".
        If pCompany.Trim = "" Then
            pCompany = "Drarozo"
        End If
        ' Base becomes "Software\\" + trimmed company + "\\Reg\\"; the trailing backslash lets
        ' callers append a relative key with no separator.
        Me.RegKEY_CURRENT_USER = SoftwareKey & pCompany.Trim & "\Reg\"

    End Sub
    '会社変更
    Public Property Company As String
        Get
            ' Getter example: base "Software\\Co\\Reg\\" gives "Co\\Reg\\" after Replace, then
            ' "Co\\Reg" once the trailing backslash is removed.
            Dim rtn As String = RegKEY_CURRENT_USER.Replace(SoftwareKey, "")

            rtn = objAtCom.atStrRightIsDell(rtn, "\")

            Return rtn

        End Get
        Set(value As String)
            ' Blank values are ignored so the base stays valid; a set value forms "Software\\" +
            ' value + "\\" with no "\\Reg\\" segment, unlike the constructor.
            If value.Trim <> "" Then
                RegKEY_CURRENT_USER = SoftwareKey & value.Trim & "\"
            End If

        End Set
    End Property

    Private 現在バージョン As String = "Ql94wTp16HaFnGQYZAA7WOMWM6IXLau+lliaVlj6t2BcuYk+UXBIT1lMPahsB85GeR/USiwWEK4aCcD4a="
    Private 開発バージョン As String = "5IaRdtLR5Z6BL55/4G3ddnrjn1VT24xqFEzLz/F7VexIIh3XNAV6hNhDTJnAZQSTOHV+s+E0A55BW2F+91p4OoYGxqxjjRD0wmkyT65oH8k+HJYpMlVHHHcdBdojDggJ5lu"
    Private 検査バージョン As String = "v2qXFHig+XdZoFVkcVjDKWbOZNzXi9mlrqh6DVqm7f/YCIzcR0UAodzNqj1E6CvAA/k33b9WpEfxS2lavgZh8LU9Y="
    ''' <summary>
    ''' Prefix for paths given relative to HKEY_CURRENT_USER\\Software, used by the Key overloads
    ''' and the explicit-company overloads.
    ''' </summary>
    Private Const SoftwareKey As String = "Software\"
    ''' <summary>
    ''' Working base path for all relative key names; always ends in a backslash so names can be
    ''' appended directly.
    ''' </summary>
    Private RegKEY_CURRENT_USER As String = "Software\Garrinix\"

    Private objAtCom As New CommonUtilities

    ''' <summary>
    ''' Install information lives under this fixed root, independent of the Company base path.
    ''' </summary>
    Private Const InstallRootKey As String = "Software\MiroZa\"
    Private Const InstallFolderValueName As String = "InstallFolder"
    Private Const DataFolderValueName As String = "DataFolder"
    Private Const InstallDateValueName As String = "RegInstallDate"
    Private Const ProxyKeyName As String = "proxy_data"

    'レジストリアクセスの中心　pLocationにて読込　設定を行う
    '戻り値 Integer ：1 ：セット成功、-1 ：セット失敗

    Public Function AtRegistrySet(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer
        ' Joins three trimmed names into "App\\Mod\\Sub" and resolves it against the base path via
        ' the three-argument overload.
        Return AtRegistrySet(pAppName.Trim & "\" & pModName.Trim & "\" & pSubName.Trim, pSetValueName, plocation)
    End Function

    Public Function AtRegistrySet(ByVal pAppName As String, ByVal pModName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer

        Return AtRegistrySet(pAppName.Trim & "\" & pModName.Trim, pSetValueName, plocation)

    End Function

    ''' <summary>
    ''' Resolves a path relative to the base path; returns 1 on success, -1 on failure, as reported
    ''' by AtRegistrySetFullKey.
    ''' </summary>
    Public Function AtRegistrySet(ByVal pKeyName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer

        Dim FullKey As String = RegKEY_CURRENT_USER & pKeyName.Trim
        Return AtRegistrySetFullKey(FullKey, pSetValueName, plocation)

    End Function


    ''' <summary>
    ''' Resolves KeyName relative to HKEY_CURRENT_USER\\Software, bypassing the company base path
    ''' entirely.
    ''' </summary>
    Public Function AtRegistrySetKey(ByVal KeyName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer

        Dim FullKeyName As String = SoftwareKey & KeyName

        Return AtRegistrySetFullKey(FullKeyName, pSetValueName, plocation)

    End Function

    Public Function AtRegistrySetFullKey(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pSetValueName As String, ByVal plocation As Object, Optional ByVal pCompany As String = "") As Integer
        Dim FullKey As String = ""
        ' Blank company uses the instance base path; otherwise "Software\\" + company with a
        ' trailing backslash ensured, so the caller may pass the company with or without one.
        If pCompany.Trim = "" Then
            FullKey = Me.RegKEY_CURRENT_USER
        Else
            pCompany = objAtCom.atStrRightIsAdd(pCompany.Trim, "\")
            FullKey = SoftwareKey & pCompany
        End If

        FullKey = FullKey & pAppName.Trim & "\" & pModName.Trim & "\" & pSubName.Trim
        Return AtRegistrySetFullKey(FullKey, pSetValueName, plocation)
    End Function


    'フルキーを渡しキーの値を設定する
    '戻り値：1 成功 -1 失敗
    Public Function AtRegistrySetFullKey(ByVal FullKeyName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer

        'レジストリキーを開く
        Try
            ' CreateSubKey opens the key or creates it together with any missing parent keys, so
            ' writes never fail because a path is absent. SetValue picks the registry value kind
            ' from the object's runtime type, such as String or Integer.
            Using objRKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(FullKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree)
                'レジストリキーの値を書き込む
                objRKey.SetValue(pSetValueName, plocation)
            End Using
            Return 1 '成功

        Catch ex As Exception
            ' Any failure (access denied, invalid name) shows a message box before returning -1,
            ' so batch writes can raise one box per failed value.
            MsgBox("RegistrySet Error " & ex.Message)
            Return -1 '失敗 
        End Try


    End Function


    Public Function AtRegistrySetArr(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pSetValueNameBase As String, ByRef plocation() As String, pArrMax As Integer) As Integer
        ' Shifts the arguments: "App\\Mod" becomes the application part and the sub name becomes
        ' the module part of the four-argument overload.
        Return AtRegistrySetArr(pAppName & "\" & pModName, pSubName, pSetValueNameBase, plocation, pArrMax)
    End Function

    Public Function AtRegistrySetArr(ByVal pAppName As String, ByVal pModName As String, ByVal pSetValueNameBase As String, ByRef plocation() As String, pArrMax As Integer) As Integer

        Dim ret As Integer
        Dim rtn As String = ""
        Dim KazuMax As Integer
        pSetValueNameBase = pSetValueNameBase.Trim
        ' Deletes the whole App\\Mod subkey first, so entries left from an earlier, longer list do
        ' not survive a shorter write. The key is cleared even when nothing is written afterwards.
        Call AtRegistryDeleteMod(pAppName, pModName)
        '書込件数決定

        If pArrMax >= 1000 Then
            ' The cap keeps every index within three digits, 000 to 999, matching the suffix
            ' format below.
            pArrMax = 1000
        End If


        ' Writes no more than the array holds; e.g. pArrMax 10 with 4 elements writes 4 values,
        ' and pArrMax 0 or less writes none.
        If pArrMax > plocation.Length Then
            KazuMax = plocation.Length

        Else
            KazuMax = pArrMax                 '配列指定分
        End If


        'カウント
        For i As Integer = 0 To KazuMax - 1
            ' Str puts a leading space before non-negative numbers, so Trim removes it; the last
            ' three characters then give a zero-padded suffix, e.g. i = 7 gives "000007", then
            ' "007".
            rtn = "00000" & Trim(Str(i))
            rtn = rtn.Substring(rtn.Length - 3, 3)
            ' Each element becomes a value named base + suffix, e.g. "Item000", "Item001", in the
            ' same App\\Mod key that was just cleared.
            ret = Me.AtRegistrySet(pAppName.Trim & "\" & pModName.Trim, pSetValueNameBase & rtn, plocation(i))
        Next

        ' Returns 1 without looking at the per-item results; any write failure has already been
        ' shown by AtRegistrySetFullKey.
        Return 1
    End Function
    Public Function AtRegistrySetCmb(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pSetValueNameBase As String, ByRef pCmb As ComboBox, pArrMax As Integer) As Integer

        ' Converts the combo box contents into a string array, then stores it through the array
        ' writer under App\\Mod\\Sub.
        Dim strarr() As String = objAtCom.atCmb_配列(pCmb)
        Return Me.AtRegistrySetArr(pAppName & "\" & pModName, pSubName, pSetValueNameBase, strarr, pArrMax)

    End Function

    Public Function AtRegistrySetCmb(ByVal pAppName As String, ByVal pModName As String, ByVal pSetValueNameBase As String, ByRef pCmb As ComboBox, pArrMax As Integer) As Integer

        Dim strarr() As String = objAtCom.atCmb_配列(pCmb)
        Return Me.AtRegistrySetArr(pAppName, pModName, pSetValueNameBase, strarr, pArrMax)

    End Function


    '処理概要/機能：レジストリのデータを読込返す
    '   HKEY_CURRENT_USER  通常の利用
    '引数		：pAppName,pModName,pGetValueName
    '戻り値	：取得データ、無い場合 pDefault


    Public Function AtRegistryRead(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object
        Return AtRegistryRead(pAppName.Trim & "\" & pModName.Trim & "\" & pSubName.Trim, pGetValueName, pDefault)
    End Function

    Public Function AtRegistryRead(ByVal pAppName As String, ByVal pModName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object
        Return AtRegistryRead(pAppName.Trim & "\" & pModName.Trim, pGetValueName, pDefault)
    End Function

    Public Function AtRegistryRead(ByVal pKeyName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object

        ' Reads relative to the base path; pDefault comes back when the key or the value is
        ' absent.
        Dim FullKey As String = RegKEY_CURRENT_USER & pKeyName.Trim
        Return AtRegistryReadFullKey(FullKey, pGetValueName, pDefault)

    End Function

    ''' <summary>
    ''' Reads a path relative to HKEY_CURRENT_USER\\Software, bypassing the company base path, the
    ''' read-side counterpart of AtRegistrySetKey.
    ''' </summary>
    Public Function AtRegistryReadKey(ByVal KeyName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object

        Dim FullKeyName As String = SoftwareKey & KeyName

        Return AtRegistryReadFullKey(FullKeyName, pGetValueName, pDefault)

    End Function


    Public Function AtRegistryReadFullKey(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pGetValueName As String, ByVal pDefault As Object, Optional ByVal pCompany As String = "") As Object
        Dim FullKey As String = ""
        ' Same company rule as the write side: blank means the instance base path, otherwise
        ' "Software\\" + company with a trailing backslash ensured.
        If pCompany.Trim = "" Then
            FullKey = Me.RegKEY_CURRENT_USER
        Else
            pCompany = objAtCom.atStrRightIsAdd(pCompany.Trim, "\")

            FullKey = SoftwareKey & pCompany
        End If

        '読込キーを作成
        FullKey = FullKey & pAppName.Trim & "\" & pModName.Trim & "\" & pSubName.Trim

        Return AtRegistryReadFullKey(FullKey, pGetValueName, pDefault)

    End Function

    'フルキーを渡しキーの値を返す

    Public Function AtRegistryReadFullKey(ByVal FullKeyName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object
        Try
            Dim rObj As Object
            'レジストリキーを開く
            Dim objRKey As Microsoft.Win32.RegistryKey
            ' OpenSubKey opens read-only and returns Nothing when the key does not exist; the
            ' GetValue call that follows then raises NullReferenceException, which the Catch turns
            ' into pDefault.
            objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKeyName)

            ' GetValue returns Nothing for a missing value name, which is also mapped to pDefault
            ' below.
            rObj = objRKey.GetValue(pGetValueName)

            '閉じる
            objRKey.Close()
            ' String values are trimmed, so stored leading or trailing spaces never reach callers;
            ' other types, such as Integer, pass through unchanged.
            If TypeOf rObj Is String Then
                rObj = CStr(rObj).Trim
            End If
            If rObj Is Nothing Then
                Return pDefault
            Else
                Return rObj
            End If


        Catch ex As System.NullReferenceException
            ' Only a missing key is caught here; other exceptions, such as security errors,
            ' propagate to the caller.
            Return pDefault

        End Try
    End Function

    '処理概要/機能：レジストリのデータ（配列）を読込返す
    '   HKEY_CURRENT_USER  配列で利用

    Public Function AtRegistryReadArr(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pGetValueNameBase As String, pArrMax As Integer) As String()
        Return AtRegistryReadArr(pAppName & "\" & pModName, pSubName, pGetValueNameBase, pArrMax)

    End Function

    Public Function AtRegistryReadArr(ByVal pAppName As String, ByVal pModName As String, ByVal pGetValueNameBase As String, pArrMax As Integer) As String()

        Dim rtn As String = ""
        Dim rObj As Object
        ' Starts as a zero-length array, so a list with no stored entries returns an empty array
        ' rather than Nothing.
        Dim rtnArr(-1) As String
        Dim lngKazu As Integer = 0
        Dim KazuMax As Integer

        pGetValueNameBase = pGetValueNameBase.Trim

        ' Same 1000 ceiling as the writer, so suffixes stay at three digits.
        If pArrMax > 1000 Then
            KazuMax = 1000
        Else
            KazuMax = pArrMax
        End If


        lngKazu = 0
        For i As Integer = 0 To KazuMax - 1
            rtn = "00000" & Trim(Str(i))
            rtn = rtn.Substring(rtn.Length - 3, 3)

            ' Passing Nothing as the default makes a missing index detectable below.
            rObj = AtRegistryRead(pAppName.Trim & "\" & pModName.Trim, pGetValueNameBase.Trim & rtn, Nothing)


            ' Missing indices are skipped and the result is compacted; e.g. stored 000, 001 and
            ' 003 give a three-element array with no gap.
            If rObj IsNot Nothing Then
                '値の次数を予め増やす
                ReDim Preserve rtnArr(lngKazu)
                ' ReDim Preserve grows the array by one per hit, keeping earlier entries; the cost
                ' is fine within the 1000-entry cap.
                rtnArr(lngKazu) = CStr(rObj)
                lngKazu += 1
            End If

        Next

        Return rtnArr
    End Function
    Public Sub AtRegistryReadCmb(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String, ByVal pGetValueNameBase As String, ByRef pCmb As ComboBox, pArrMax As Integer)
        ' Reads the list stored by the matching AtRegistrySetCmb overload and hands it to atCmb_設定
        ' together with the combo box.
        Dim strarr() As String = AtRegistryReadArr(pAppName & "\" & pModName, pSubName, pGetValueNameBase, pArrMax)  'レジストリから読込
        objAtCom.atCmb_設定(pCmb, strarr)

    End Sub
    Public Sub AtRegistryReadCmb(ByVal pAppName As String, ByVal pModName As String, ByVal pGetValueNameBase As String, ByRef pCmb As ComboBox, pArrMax As Integer)
        Dim strarr() As String = AtRegistryReadArr(pAppName, pModName, pGetValueNameBase, pArrMax)  'レジストリから読込
        objAtCom.atCmb_設定(pCmb, strarr)

    End Sub
    '削除
    Public Sub AtRegistryDeleteFull(ByVal pFullKeyName As String, Optional ByVal pCompanyKey As String = "")
        ' Blank pCompanyKey uses the instance base path; otherwise the key is rooted at
        ' "Software\\" + company.
        Dim Fullkey As String = ""

        If pCompanyKey.Trim = "" Then
            Fullkey = Me.RegKEY_CURRENT_USER
        Else
            Fullkey = SoftwareKey & pCompanyKey.Trim & "\"
        End If

        ' pFullKeyName is relative here, appended to the chosen base, e.g. base
        ' "Software\\Co\\Reg\\" + "App\\Mod\\" gives "Software\\Co\\Reg\\App\\Mod\\".
        pFullKeyName = Fullkey & pFullKeyName

        ' After the trailing backslash is stripped, the path is split at its last backslash into
        ' parent "Software\\Co\\Reg\\App" and child "Mod", because DeleteSubKeyTree works on a
        ' child of an opened parent.
        pFullKeyName = objAtCom.atStrRightIsDell(pFullKeyName, "\")
        Dim strTopkey As String = objAtCom.atStrSpritLeftLast(pFullKeyName, "\")
        Dim strDellKey As String = objAtCom.atStrSpritLastRight(pFullKeyName, "\")
        ' With an empty child name there is nothing to delete, so the method leaves before opening
        ' any key.
        If strDellKey.Trim = "" Then Exit Sub
        Try
            Dim objRKey As Microsoft.Win32.RegistryKey
            ' Opened writable (True) because deleting subkeys needs write access to the parent.
            objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strTopkey, True)


            ' False suppresses the error when the child is absent; a missing parent leaves objRKey
            ' as Nothing, and the empty Catch absorbs the resulting exception.
            objRKey.DeleteSubKeyTree(strDellKey, False)
            '閉じる
            objRKey.Close()

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Removes the whole application subtree under the base path; failures are silently ignored.
    ''' </summary>
    Public Sub AtRegistryDeleteApp(ByVal pAppName As String)
        Dim FullKey As String = Me.RegKEY_CURRENT_USER
        Try
            Dim objRKey As Microsoft.Win32.RegistryKey
            objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKey, True)


            objRKey.DeleteSubKeyTree(pAppName, False)
            '閉じる
            objRKey.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub AtRegistryDeleteMod(ByVal pAppName As String, ByVal pModName As String)
        ' Base already ends in a backslash, so "App" appends directly; the module name is trimmed
        ' but the application name is not.
        Dim FullKey As String = Me.RegKEY_CURRENT_USER & pAppName

        Try
            Dim objRKey As Microsoft.Win32.RegistryKey
            objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKey, True)


            ' Removes every sub key and value under App\\Mod; the array writer relies on this to
            ' start from an empty key.
            objRKey.DeleteSubKeyTree(pModName.Trim, False)
            '閉じる
            objRKey.Close()

        Catch ex As Exception

        End Try
    End Sub
    '備考		：key削除


    Public Sub AtRegistryDeleteSub(ByVal pAppName As String, ByVal pModName As String, ByVal pSubName As String)
        ' Targets App\\Mod under the base path and deletes only the named sub key tree inside it.
        Dim FullKey As String = Me.RegKEY_CURRENT_USER & pAppName & "\" & pModName.Trim

        Try
            Dim objRKey As Microsoft.Win32.RegistryKey
            objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKey, True)


            objRKey.DeleteSubKeyTree(pSubName, False)
            '閉じる
            objRKey.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub AtRegistryDeleteValue(ByVal pAppName As String, ByVal pModName As String, ByVal pDelValueName As String)

        Dim FullKey As String = Me.RegKEY_CURRENT_USER & pAppName & "\" & pModName.Trim


        Dim objRKey As Microsoft.Win32.RegistryKey
        ' There is no Try here. A missing key leaves nothing to delete, and the False argument
        ' makes a missing value name harmless.
        objRKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKey, True)
        ' OpenSubKey returns Nothing for a missing key, and this check stops DeleteValue from
        ' being called on it.
        If objRKey Is Nothing Then Exit Sub


        objRKey.DeleteValue(pDelValueName, False)

        '閉じる
        objRKey.Close()


    End Sub
    'データフォルダー入力
    '戻り値 1 0 -1失敗
    Public Function RegInstallFolderSet(ByVal pDataFolder As String, Optional ByVal pAppName As String = "") As Integer
        ' Returns -1 as soon as one write fails; otherwise returns the result of the last write, 1
        ' or -1.
        Dim Ret As Integer = 0
        Dim RegInstallFolder As String = ""

        '程序名称
        If pAppName.Trim = "" Then
            ' A blank application name falls back to the assembly name, so each executable gets
            ' its own subkey under the install root.
            pAppName = My.Application.Info.AssemblyName
        End If

        Dim RgfullKeyName As String = InstallRootKey & pAppName

        ' The install folder is always the running executable's startup folder, never a caller
        ' value.
        Ret = Me.AtRegistrySetFullKey(RgfullKeyName, InstallFolderValueName, System.Windows.Forms.Application.StartupPath)
        If Ret < 0 Then Return -1

        'データフォルダー
        Ret = Me.AtRegistrySetFullKey(RgfullKeyName, DataFolderValueName, pDataFolder)
        ' On failure the install folder value may already be written, so the key can be left
        ' partly filled.
        If Ret < 0 Then Return -1

        'インストール日付
        Ret = AtRegistrySetFullKey(RgfullKeyName, InstallDateValueName, objAtCom.GetNowDateInt.ToString)

        Return Ret

    End Function

    'データフォルダー読込
    '戻り値  1 成功 -1失敗
    Public Function RegInstallFolderRead(ByRef pInstallFolder As String, ByRef pDataFolder As String, ByRef pYYYYMMDD As String, Optional ByVal pAppName As String = "") As Integer

        ' Fills three outputs from the key written by RegInstallFolderSet; returns 1 only when all
        ' three are non-blank.
        Dim RegInstallFolder As String = ""
        Dim RgfullKeyName As String

        '程序名称
        If pAppName.Trim = "" Then
            pAppName = My.Application.Info.AssemblyName
        End If

        RgfullKeyName = InstallRootKey & pAppName

        ' Outputs are reset first, so on an early -1 the values not yet read keep "" or "0"; e.g.
        ' missing install folder leaves pDataFolder "" and pYYYYMMDD "0".
        pInstallFolder = ""
        pDataFolder = ""
        pYYYYMMDD = "0"

        'インストールフォルダー
        pInstallFolder = CStr(Me.AtRegistryReadFullKey(RgfullKeyName, InstallFolderValueName, ""))
        ' Read values are already trimmed by AtRegistryReadFullKey; the check treats a missing
        ' value (default "") and a blank one alike.
        If pInstallFolder.Trim = "" Then
            Return -1
        End If

        'データフォルダー
        pDataFolder = CStr(Me.AtRegistryReadFullKey(RgfullKeyName, DataFolderValueName, ""))
        If pDataFolder.Trim = "" Then
            Return -1
        End If

        'インストール日付
        pYYYYMMDD = CStr(Me.AtRegistryReadFullKey(RgfullKeyName, InstallDateValueName, ""))
        If pYYYYMMDD.Trim = "" Then
            Return -1
        End If

        Return 1

    End Function


    ''' <summary>
    ''' Writes five proxy values under the proxy_data key relative to the base path; URL, ID and
    ''' password are stored encrypted, and the flag and bypass list are stored as plain strings.
    ''' </summary>
    Public Function SetRegProxy(ByVal PproxyFG As Integer, ByVal Pproxy_URL As String, ByVal Pproxy_ID As String, ByVal Pproxy_PW As String, ByVal Pproxy_Bypass() As String) As Integer
        Dim Ret As Integer = 0

        ' Each write stops the sequence on failure, returning -1 with the earlier values already
        ' stored.
        Ret = AtRegistrySet(ProxyKeyName, "proxyFG", PproxyFG.ToString)
        If Ret < 0 Then Return Ret
        Ret = AtRegistrySet(ProxyKeyName, "proxy_URL", TextCipher.EncryptPassphrase(Pproxy_URL.Trim, ""))
        If Ret < 0 Then Return Ret
        Ret = AtRegistrySet(ProxyKeyName, "proxy_ID", TextCipher.EncryptPassphrase(Pproxy_ID.Trim, ""))
        If Ret < 0 Then Return Ret
        Ret = AtRegistrySet(ProxyKeyName, "proxy_PW", TextCipher.EncryptPassphrase(Pproxy_PW.Trim, ""))
        If Ret < 0 Then Return Ret
        ' The bypass array is stored as a single comma-joined string; ReadRegProxy splits it back
        ' apart.
        Ret = AtRegistrySet(ProxyKeyName, "proxy_Bypass", objAtCom.カンマ結合(Pproxy_Bypass))
        If Ret < 0 Then Return Ret

        Return 1
    End Function
    '読込されない場合、0で読込
    Public Function ReadRegProxy(ByRef PproxyFG As Integer, ByRef Pproxy_URL As String, ByRef Pproxy_ID As String, ByRef Pproxy_PW As String, ByRef Pproxy_Bypass() As String) As Integer
        ' Outputs are cleared first so the caller never sees stale values. The method always
        ' returns 1 because missing values fall back to defaults.
        Pproxy_URL = ""
        Pproxy_ID = ""
        Pproxy_PW = ""
        Pproxy_Bypass = Nothing

        Dim strProxy_Bypass As String = ""

        ' Val parses the leading number and yields 0 for non-numeric text, so a missing or corrupt
        ' flag reads as 0.
        PproxyFG = CInt(Val(AtRegistryRead(ProxyKeyName, "proxyFG", "0")))
        Pproxy_URL = TextCipher.DecryptChainedDefault(CStr(AtRegistryRead(ProxyKeyName, "proxy_URL", "")), "")
        Pproxy_ID = TextCipher.DecryptChainedDefault(CStr(AtRegistryRead(ProxyKeyName, "proxy_ID", "")), "")
        Pproxy_PW = TextCipher.DecryptChainedDefault(CStr(AtRegistryRead(ProxyKeyName, "proxy_PW", "")), "")
        strProxy_Bypass = CStr(AtRegistryRead(ProxyKeyName, "proxy_Bypass", ""))
        ' Splits the stored comma-joined string back into the array written by SetRegProxy.
        Pproxy_Bypass = objAtCom.カンマ分解(strProxy_Bypass.Trim)

        Return 1
    End Function


    ''処理概要/機能：フォーム枠の記憶読込表示読込兼用
    ''           一番左上で起動する場合フォームの中央で起動
    ''           サイズが異なるなど枠外の場合デフォルトサイズで表示する
    ''入力      Byref pMe（対象となるオブジェクト）
    ''戻り値    無し

    Public Sub AtRegistry固定画面位置読込表示(ByRef pMe As System.Windows.Forms.Form)

        ' Uses the assembly name and the form's Name as the key path, matching
        ' AtRegistry画面表示位置保存's parameterless overload.
        Dim pApp As String = My.Application.Info.AssemblyName
        Dim pMod As String = pMe.Name

        Call AtRegistry固定画面位置読込表示(pMe, pApp, pMod)

    End Sub
    ''' <summary>
    ''' Restores only Top and Left, leaving the form's size as designed. Values come from FmTop and
    ''' FmLeft under App\\Key, as written by AtRegistry画面表示位置保存.
    ''' </summary>
    Public Sub AtRegistry固定画面位置読込表示(ByRef pMe As System.Windows.Forms.Form, ByVal pRgAppName As String, ByVal pRgKeyName As String)

        Dim AxTop As Integer
        Dim AxLeft As Integer
        Dim GetCol As String = ""
        ' SystemInformation.WorkingArea is the primary display's area minus the taskbar, so all
        ' bounds below refer to the primary screen only.
        Dim wLong As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Width
        Dim wHight As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Height


        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmTop", ""))
        If GetCol.Trim = "" Then
            ' VB "/" yields a Double that is rounded to Integer with banker's rounding; e.g. (1041
            ' - 600) / 2 = 220.5 becomes 220.
            AxTop = (wHight - pMe.Height) / 2
        Else
            AxTop = objAtCom.atCInt(GetCol)
        End If

        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmLeft", ""))
        If GetCol.Trim = "" Then
            AxLeft = (wLong - pMe.Width) / 2
        Else
            AxLeft = objAtCom.atCInt(GetCol)
        End If

        '画面が画面外の場合、位置変更


        If AxTop < 0 Or AxTop > wHight - pMe.Height Then
            ' Any position that would start above or left of the area, or push the form past its
            ' far edge, is recentred; e.g. area height 1040, form 600, stored top 700 > 440, so
            ' Top becomes 220.
            pMe.Top = (wHight - pMe.Height) / 2
        Else
            pMe.Top = AxTop
        End If

        ' Same rule horizontally; a form saved on a second monitor at negative coordinates is
        ' therefore recentred on the primary screen.
        If AxLeft < 0 Or AxLeft > wLong - pMe.Width Then
            pMe.Left = (wLong - pMe.Width) / 2
        Else
            pMe.Left = AxLeft
        End If


    End Sub


    Public Sub AtRegistry画面表示位置読込_表示(ByRef pMe As System.Windows.Forms.Form, Optional ByVal pDefaultWidth As Integer = 500, Optional ByVal pDefaultHeight As Integer = 300, Optional ByVal pMinWidth As Integer = 0, Optional ByVal pMinHeight As Integer = 0)

        Dim pApp As String = My.Application.Info.AssemblyName
        Dim pMod As String = pMe.Name

        Call AtRegistry画面表示位置読込_表示(pMe, pApp, pMod, pDefaultWidth, pDefaultHeight, pMinWidth, pMinHeight)


    End Sub

    ''' <summary>
    ''' Restores size as well as position. Size is applied first so the on-screen check for Top and
    ''' Left uses the final size.
    ''' </summary>
    Public Sub AtRegistry画面表示位置読込_表示(ByRef pMe As System.Windows.Forms.Form, ByVal pRgAppName As String, ByVal pRgKeyName As String, Optional ByVal pDefaultWidth As Integer = 500, Optional ByVal pDefaultHeight As Integer = 300, Optional ByVal pMinWidth As Integer = 0, Optional ByVal pMinHeight As Integer = 0)

        Dim AxTop As Integer
        Dim AxLeft As Integer
        Dim AxWidth As Integer
        Dim AxHeight As Integer
        Dim GetCol As String = ""
        Dim wLong As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Width
        Dim wHight As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Height

        ' Minimums are floored at 200 by 150 whatever the caller passes, so a stored size smaller
        ' than that is rejected.
        If pMinWidth < 200 Then pMinWidth = 200
        If pMinHeight < 150 Then pMinHeight = 150
        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmTop", ""))
        If GetCol.Trim = "" Then
            AxTop = (wHight - pMe.Height) / 2
        Else
            AxTop = objAtCom.atCInt(GetCol)
        End If

        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmLeft", ""))
        If GetCol.Trim = "" Then
            AxLeft = (wLong - pMe.Width) / 2
        Else
            AxLeft = objAtCom.atCInt(GetCol)
        End If


        ' A missing width or height returns the caller's default, which then passes through atCInt
        ' like a stored value.
        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmWidth", pDefaultWidth))
        AxWidth = objAtCom.atCInt(GetCol)

        GetCol = CStr(Me.AtRegistryRead(pRgAppName, pRgKeyName, "FmHeight", pDefaultHeight))
        AxHeight = objAtCom.atCInt(GetCol)

        ' A width outside [minimum, working area width] falls back to the default; e.g. stored 150
        ' with minimum 200 gives 500 with the default arguments.
        If AxWidth < pMinWidth Or AxWidth > wLong Then
            pMe.Width = pDefaultWidth
        Else
            pMe.Width = AxWidth
        End If

        If AxHeight < pMinHeight Or AxHeight > wHight Then
            pMe.Height = pDefaultHeight
        Else
            pMe.Height = AxHeight
        End If


        '画面が画面外の場合、位置変更


        If AxTop < 0 Or AxTop > wHight - pMe.Height Then
            ' Checked against pMe.Height after resizing, so a restored tall form can be recentred
            ' even if its stored top was valid for its old size.
            pMe.Top = (wHight - pMe.Height) / 2
        Else
            pMe.Top = AxTop
        End If

        If AxLeft < 0 Or AxLeft > wLong - pMe.Width Then
            pMe.Left = (wLong - pMe.Width) / 2
        Else
            pMe.Left = AxLeft
        End If


    End Sub
    ''' <summary>
    ''' Saves under the assembly name and the form's Name, the same path the parameterless read
    ''' overloads use.
    ''' </summary>
    Public Sub AtRegistry画面表示位置保存(ByRef pMe As System.Windows.Forms.Form)

        Dim pApp As String = My.Application.Info.AssemblyName
        Dim pMod As String = pMe.Name

        Call AtRegistry画面表示位置保存(pMe, pApp, pMod)


    End Sub

    Public Sub AtRegistry画面表示位置保存(ByRef pMe As System.Windows.Forms.Form, ByVal pRgAppName As String, ByVal pRgKeyName As String)

        Dim Ret As Integer
        ' Str adds a leading space for non-negative numbers, hence Trim; negatives keep their
        ' minus sign. All four values are written as strings, and the return codes are not
        ' checked.
        Ret = AtRegistrySet(pRgAppName, pRgKeyName, "FmTop", Str(pMe.Top).Trim)
        Ret = AtRegistrySet(pRgAppName, pRgKeyName, "FmLeft", Str(pMe.Left).Trim)
        Ret = AtRegistrySet(pRgAppName, pRgKeyName, "FmWidth", Str(pMe.Width).Trim)
        Ret = AtRegistrySet(pRgAppName, pRgKeyName, "FmHeight", Str(pMe.Height).Trim)

    End Sub

End Class
