Option Strict Off
Option Explicit On

Imports System.Security.Cryptography

''' <summary>
''' Keeps one license checker per process and hands every public Releasekey3_ call straight to it.
''' Releasekey3_new must run before any other Releasekey3_ function, because each of them reads
''' _releasekey3 without checking it for Nothing.
''' </summary>
Public Module Mod_Releasekey3
    ''' <summary>
    ''' This is the only instance. Each call to Releasekey3_new replaces it and reruns the full
    ''' registry check, so every result shown afterwards comes from the latest call.
    ''' </summary>
    Private _releasekey3 As ClsReleasekey3

    ''' <summary>
    ''' These values match the class's c認証_ fields one for one. StatusCode returns one of them.
    ''' CheckTrial's raw code 1 is mapped onto the value 7 by Initialize.
    ''' </summary>
    Public cReleasekey3_認証_成功 As Integer = 7
    Public cReleasekey3_認証_組込 As Integer = 6
    Public cReleasekey3_認証_試用 As Integer = 2
    Public cReleasekey3_認証_失敗 As Integer = 0
    Public cReleasekey3_認証_未録 As Integer = -1
    Public cReleasekey3_認証_相違 As Integer = -2
    Public cReleasekey3_認証_超過 As Integer = -9

    ''' <summary>
    ''' The parameters are used as follows. A is the window title. N and K are a name and key
    ''' checked as an embedded key. BAN is the application number mixed into every key hash. BRK is
    ''' the registry subkey suffix. BR is the trial length in days. BN is the encrypted owner name.
    ''' Sc and Sk are the day limits for the two trial message boxes. The constructor may show
    ''' message boxes.
    ''' </summary>
    Public Sub Releasekey3_new(Optional A As String = "", Optional N As String = "", Optional K As String = "", Optional BAN As String = "",
                              Optional BRK As String = "", Optional BR As Integer = -1, Optional BN As String = "", Optional Sc As Integer = -1, Optional Sk As Integer = -1)
        _releasekey3 = New ClsReleasekey3(A, N, K, BAN, BRK, BR, BN, Sc, Sk)
    End Sub

    ''' <summary>
    ''' Returns the status fixed during construction. It is not refreshed by later registration
    ''' calls.
    ''' </summary>
    Public Function Releasekey3_OK() As Integer
        Releasekey3_OK = _releasekey3.StatusCode
    End Function

    Public Function Releasekey3_OKMessage() As String
        Releasekey3_OKMessage = _releasekey3.OKMessage
    End Function


    ''' <summary>
    ''' Reads the registry on every call and does not use a cached value. It returns "0" until the
    ''' registration dialog has been closed without registering.
    ''' </summary>
    Public Function Releasekey3_認証画面過去表示() As String
        Releasekey3_認証画面過去表示 = _releasekey3.認証画面過去表示
    End Function

    Public Function Releasekey3_登録氏名() As String
        Releasekey3_登録氏名 = _releasekey3.RegisteredName
    End Function

    Public Function Releasekey3_InstallDate() As String
        Releasekey3_InstallDate = _releasekey3.InstallDate
    End Function

    ''' <summary>
    ''' Stays -1 unless CheckTrial reached its trial branch.
    ''' </summary>
    Public Function Releasekey3_残日数() As Integer
        Releasekey3_残日数 = _releasekey3.RemainingDays
    End Function

    Public Function Releasekey3_組込氏名() As String
        Releasekey3_組込氏名 = _releasekey3.EmbeddedName
    End Function

    Public Function Releasekey3_解除キー登録画面表示(pMsg01 As String, pMsg02 As String) As Boolean
        Releasekey3_解除キー登録画面表示 = _releasekey3.解除キー登録画面表示(pMsg01, pMsg02)
    End Function

    Public Function Releasekey3_解除キー登録(p氏名 As String, p解除キー As String) As Integer
        Releasekey3_解除キー登録 = _releasekey3.解除キー登録(p氏名, p解除キー)
    End Function

    ''' <summary>
    ''' Returns CheckTrial's raw codes (1, 2, -1, -2 or -9), not the status constants. A trial
    ''' result also refreshes RemainingDays as a side effect.
    ''' </summary>
    Public Function Releasekey3_インストール日チェック() As Integer
        Releasekey3_インストール日チェック = _releasekey3.インストール日チェック()
    End Function

    Public Function Releasekey3_レジストリ氏名解除キーチェック() As Boolean
        Releasekey3_レジストリ氏名解除キーチェック = _releasekey3.レジストリ氏名解除キーチェック()
    End Function

    ''' <summary>
    ''' Decrypts with the class's primary key, the same key used for every built-in message string.
    ''' </summary>
    Public Function Releasekey3_復号化(pSrc As String) As String
        Releasekey3_復号化 = _releasekey3.復号化(pSrc)
    End Function

    ''' <summary>
    ''' Derives a release key from an application number and a name, and stores the name and key
    ''' plus install and other dates in two HKCU registry locations. Each location is encrypted with
    ''' its own key. Initialize chains InitInstallDate, the embedded-key test, CheckRegisteredKey
    ''' and CheckTrial to fix _status once. ShowRegisterDialog and RegisterReleaseKey write new
    ''' values that later instances will read.
    ''' </summary>
    Private Class ClsReleasekey3
        Public Const ClsVersion As String = "2.0.0.3,   2015/09/19"

        ''' <summary>
        ''' These are Base64 ciphertexts produced by Bc暗号化. They are decrypted with _keyOm only at
        ''' the moment a message box needs them.
        ''' </summary>
        Private _trialNoticeTitle As String = "rHFo8Vt+85ecfKvWWBDMIv4Xy+xLfphjJiU="
        Private _trialNoticeBody As String = "U3TGlr04/+79VIXNatnGi6LlIStRb0AXBUo1LO/Lb4I="
        Private _daysLabel As String = "3WZOI5FMKw=="
        Private _trialWarnBody As String = "3Xf753wcYEQ6ZWA949gW/KoeKoGCXUFaVEKTgedJbciGbHTGzcI="
        Private _trialWarnTitle As String = "rHFo8VvzLoYc6UX7uN2vog=="

        ''' <summary>
        ''' These are the status texts that GetStatusMessage picks by _status, also ciphertexts
        ''' under _keyOm.
        ''' </summary>
        Private Const cMsg_成功 As String = "09ZJRU0VFvk="
        Private Const cMsg_組込 As String = "tBjTpuXHdorEBCVD"
        Private Const cMsg_試用 As String = "3Xf753wcYEQ14g=="
        Private Const cMsg_失敗 As String = "Pp2MfBFmbDQ="
        Private Const cMsg_未録 As String = "mQ7jXjSH0f/i3QE="
        Private Const cMsg_相違 As String = "9H6cLDNCR4/btcQ="
        Private Const cMsg_超過 As String = "3Xf753wcYEQaiwBEng=="

        Private Const cShiftJisCodePage As Integer = 932

        ''' <summary>
        ''' A substitution table used by both Bc暗号化 and ComputeReleaseKey. Bc復号化 relies on
        ''' _decodeTable undoing this table entry by entry. Changing either table alone makes every
        ''' stored registry value and every issued key unreadable.
        ''' </summary>
        Private _encodeTable As Byte() = New Byte(255) {
            &H72, &H3, &H4A, &HE8, &H4, &HE9, &H25, &H55, &HC4, &HBF, &H24, &H22, &H11, &H57, &HD2, &H7A,
            &HD4, &HDC, &H52, &HE0, &HD7, &HB, &HFC, &HC2, &HE5, &H8, &H87, &HEF, &H82, &H0, &H43, &H21,
            &HEA, &HEC, &H81, &H2A, &H2D, &H30, &HFE, &H15, &H47, &H67, &H93, &HF, &H18, &H2E, &H71, &H5,
            &H2B, &H40, &H3F, &H74, &H6, &HD8, &H4B, &H69, &H3C, &HE6, &HAD, &HF5, &HA2, &H38, &HF0, &H94,
            &H39, &HE3, &H6F, &H8E, &HF6, &H7, &H5C, &H4E, &HFA, &H37, &HA8, &HDA, &HC9, &H66, &H59, &HAB,
            &H7C, &HE, &H60, &H23, &H20, &HD6, &H68, &H2, &HB3, &HF8, &H13, &HFD, &HD, &H41, &H44, &H8C,
            &HA0, &H7B, &H29, &H48, &HE2, &H80, &H70, &H1A, &HAE, &H64, &H62, &HA9, &HBD, &H50, &H58, &H1B,
            &HBE, &H46, &H56, &HB7, &H10, &H76, &H14, &H8A, &H77, &HB2, &H28, &H65, &H4D, &HA6, &HF9, &HF7,
            &H90, &H6C, &HE4, &H2C, &H17, &HFF, &H88, &H8D, &HC1, &H89, &H9, &HEB, &H1, &HFB, &H27, &H26,
            &H92, &H73, &HA7, &HCE, &HB5, &H98, &HC, &HB6, &H9D, &HDB, &H9E, &HE1, &H79, &HD5, &H8F, &HCC,
            &HA1, &HF3, &H97, &H9B, &HAA, &HC0, &H9F, &HCB, &H42, &HD9, &HB1, &H78, &HE7, &H7E, &H75, &H5E,
            &H6A, &H9C, &HB0, &HBA, &H1F, &H5D, &H12, &H6B, &HCD, &HC5, &H9A, &HC7, &H85, &H54, &HC3, &HA,
            &HBB, &HA3, &H95, &HCA, &H36, &HAF, &H32, &HC6, &H3D, &H3A, &HD1, &H45, &H33, &HB8, &H5A, &H16,
            &H49, &H5B, &H8B, &H1C, &H31, &HA4, &H19, &H6E, &H84, &H35, &HCF, &H83, &HF2, &H2F, &HB9, &H7D,
            &H4F, &H3B, &HDE, &HBC, &H96, &HC8, &H51, &H5F, &H7F, &HAC, &H53, &HED, &HEE, &H61, &HDF, &H34,
            &H1E, &H6D, &H4C, &H86, &HF4, &HA5, &HDD, &HF1, &H63, &HB4, &H91, &HD3, &H3E, &H1D, &H99, &HD0
        }

        ''' <summary>
        ''' Index it with a ciphertext byte to get back the value that _encodeTable was indexed
        ''' with.
        ''' </summary>
        Private _decodeTable As Byte() = New Byte(255) {
            &H1D, &H8C, &H57, &H1, &H4, &H2F, &H34, &H45, &H19, &H8A, &HBF, &H15, &H96, &H5C, &H51, &H2B,
            &H74, &HC, &HB6, &H5A, &H76, &H27, &HCF, &H84, &H2C, &HD6, &H67, &H6F, &HD3, &HFD, &HF0, &HB4,
            &H54, &H1F, &HB, &H53, &HA, &H6, &H8F, &H8E, &H7A, &H62, &H23, &H30, &H83, &H24, &H2D, &HDD,
            &H25, &HD4, &HC6, &HCC, &HEF, &HD9, &HC4, &H49, &H3D, &H40, &HC9, &HE1, &H38, &HC8, &HFC, &H32,
            &H31, &H5D, &HA8, &H1E, &H5E, &HCB, &H71, &H28, &H63, &HD0, &H2, &H36, &HF2, &H7C, &H47, &HE0,
            &H6D, &HE6, &H12, &HEA, &HBD, &H7, &H72, &HD, &H6E, &H4E, &HCE, &HD1, &H46, &HB5, &HAF, &HE7,
            &H52, &HED, &H6A, &HF8, &H69, &H7B, &H4D, &H29, &H56, &H37, &HB0, &HB7, &H81, &HF1, &HD7, &H42,
            &H66, &H2E, &H0, &H91, &H33, &HAE, &H75, &H78, &HAB, &H9C, &HF, &H61, &H50, &HDF, &HAD, &HE8,
            &H65, &H22, &H1C, &HDB, &HD8, &HBC, &HF3, &H1A, &H86, &H89, &H77, &HD2, &H5F, &H87, &H43, &H9E,
            &H80, &HFA, &H90, &H2A, &H3F, &HC2, &HE4, &HA2, &H95, &HFE, &HBA, &HA3, &HB1, &H98, &H9A, &HA6,
            &H60, &HA0, &H3C, &HC1, &HD5, &HF5, &H7D, &H92, &H4A, &H6B, &HA4, &H4F, &HE9, &H3A, &H68, &HC5,
            &HB2, &HAA, &H79, &H58, &HF9, &H94, &H97, &H73, &HCD, &HDE, &HB3, &HC0, &HE3, &H6C, &H70, &H9,
            &HA5, &H88, &H17, &HBE, &H8, &HB9, &HC7, &HBB, &HE5, &H4C, &HC3, &HA7, &H9F, &HB8, &H93, &HDA,
            &HFF, &HCA, &HE, &HFB, &H10, &H9D, &H55, &H14, &H35, &HA9, &H4B, &H99, &H11, &HF6, &HE2, &HEE,
            &H13, &H9B, &H64, &H41, &H82, &H18, &H39, &HAC, &H3, &H5, &H20, &H8B, &H21, &HEB, &HEC, &H1B,
            &H3E, &HF7, &HDC, &HA1, &HF4, &H3B, &H44, &H7F, &H59, &H7E, &H48, &H8D, &H16, &H5B, &H26, &H85
        }

        Private _defaultTitle As String = "hWoxZ0xRWFt0PRU="
        ''' <summary>
        ''' This value name is used as written, not encrypted. It lives under _regPathOm and holds
        ''' "1" once the dialog has been dismissed without registering.
        ''' </summary>
        Private _shownFlagValueName As String = "=4xcccz=aBc65"

        Public c認証_成功 As Integer = 7
        Public c認証_組込 As Integer = 6
        Public c認証_試用 As Integer = 2
        Public c認証_失敗 As Integer = 0
        Public c認証_未録 As Integer = -1
        Public c認証_相違 As Integer = -2
        Public c認証_超過 As Integer = -9

        Private _appTitle As String = ""
        ''' <summary>
        ''' Three byte keys built by BcMakeBKey from the BcBCode constants. _keyOm also decrypts all
        ''' built-in strings. _keyUr protects only the second registry copy. _keyOk is built but the
        ''' release key uses the raw BcBCodeOk text instead.
        ''' </summary>
        Private _keyOm As Byte()
        Private _keyOk As Byte()
        Private _keyUr As Byte()
        ''' <summary>
        ''' Two HKCU subkeys that each hold a copy of the name, key and dates. Checks demand that
        ''' both copies agree, so editing or deleting one copy shows up as a mismatch.
        ''' </summary>
        Private _regPathOm As String = ""
        Private _regPathUr As String = ""
        ''' <summary>
        ''' The registry value names are themselves ciphertexts. Because Bc暗号化 with pSubRand 0 is
        ''' deterministic, the same names are recomputed on every run.
        ''' </summary>
        Private _valNameOm As String = ""
        Private _valReleaseOm As String = ""
        Private _valDateOm As String = ""
        Private _valTempOm As String = ""
        Private _valEmbedUr As String = ""
        Private _valEmbedOm As String = ""
        Private _valNameUr As String = ""
        Private _valReleaseUr As String = ""
        Private _valDateUr As String = ""
        ''' <summary>
        ''' Filled by CheckRegisteredKey from the _regPathOm copy even when the later comparisons
        ''' fail.
        ''' </summary>
        Private _registeredName As String = ""
        Private _registeredKey As String = ""
        Private _installDate As String = ""
        Private _embeddedName As String = ""
        Private _embeddedKey As String = ""
        Private _status As Integer = 0
        ''' <summary>
        ''' Set only in CheckTrial's trial branch. A value of -1 means that branch was never
        ''' reached.
        ''' </summary>
        Private _remainingDays As Integer = -1

        Private _appNo As String = ""
        Private _regKeySuffix As String = ""
        Private _ownerNameEnc As String = ""
        ''' <summary>
        ''' All three default to -1. With _trialDays -1, CheckTrial's remaining-day count is
        ''' negative for any date not in the future, so the trial branch reports -9.
        ''' </summary>
        Private _trialDays As Integer = -1
        Private _warnDays As Integer = -1
        Private _noticeDays As Integer = -1


        ''' <summary>
        ''' Order matters here. Keys must exist before paths and value names can be encrypted.
        ''' InitInstallDate must run before CheckTrial so that an install date exists. An embedded
        ''' key that verifies wins before the registry is consulted at all.
        ''' </summary>
        Private Sub Initialize(A As String, N As String, K As String, BAN As String, BRK As String, BR As Integer, BN As String, Sc As Integer, Sk As Integer)

            Dim iDays As Integer = 0
            _status = c認証_失敗
            _appNo = BAN
            _regKeySuffix = BRK
            _trialDays = BR
            _ownerNameEnc = BN
            _warnDays = Sc
            _noticeDays = Sk

            _keyOm = BcMakeBKey(BcBCodeOm)
            _keyOk = BcMakeBKey(BcBCodeOk)
            _keyUr = BcMakeBKey(BcBCodeUr)

            ' A blank or whitespace-only title falls back to the built-in default title.
            If A.Trim <> "" Then
                _appTitle = A
            Else
                _appTitle = Bc復号化(_defaultTitle, _keyOm)
            End If

            ' The subkey path is a decrypted base plus the encrypted suffix. Different BRK values
            ' therefore give separate registrations for separate applications.
            _regPathOm = Bc復号化(BcRegKey_Base_Om, _keyOm) + Bc暗号化(_regKeySuffix, _keyOm)
            _regPathUr = Bc復号化(BcRegKey_Base_Ur, _keyOm) + Bc暗号化(_regKeySuffix, _keyUr)

            _valNameOm = Bc暗号化(BcRegKey_氏名, _keyOm)
            _valReleaseOm = Bc暗号化(BcRegKey_解除, _keyOm)
            _valDateOm = Bc暗号化(BcRegKey_日付, _keyOm)
            _valEmbedOm = Bc暗号化(BcRegKey_組込, _keyOm)
            _valTempOm = Bc暗号化(BcRegKey_臨時, _keyOm)

            _valNameUr = Bc暗号化(BcRegKey_氏名, _keyUr)
            _valReleaseUr = Bc暗号化(BcRegKey_解除, _keyUr)
            _valDateUr = Bc暗号化(BcRegKey_日付, _keyUr)
            _valEmbedUr = Bc暗号化(BcRegKey_組込, _keyUr)

            Dim s0 As String

            ' On first run this writes today's date into both copies, so CheckTrial finds an
            ' install date on this same construction.
            InitInstallDate()
            s0 = Me.認証画面過去表示

            ' N is treated as an embedded-key holder only when it differs from the decrypted owner
            ' name. Passing the owner name sends control on to the registry check.
            If N.Trim <> "" Then
                Dim s1 As String

                s1 = 復号化(_ownerNameEnc)

                If N.Trim = s1.Trim Then
                Else
                    ' K is tested only against the embedded code (BcBCodeOk). Success returns
                    ' early, so no trial message is shown.
                    If VerifyReleaseKey(N, K, _appNo, True) = True Then
                        _status = c認証_組込
                        Exit Sub
                    End If
                End If
            End If

            If CheckRegisteredKey() <> True Then

                ' Maps CheckTrial's raw codes onto status constants. Code 1 means today is covered
                ' by an embedded date or a temporary key, and it counts as full success.
                Select Case CheckTrial(iDays)
                    Case 2
                        _status = c認証_試用
                    Case 1
                        _status = c認証_成功
                    Case -1
                        _status = c認証_未録
                    Case -2
                        _status = c認証_相違
                    Case -9
                        _status = c認証_超過
                    Case Else
                        _status = c認証_失敗
                End Select
            Else
                _status = c認証_成功
            End If

            If _status = c認証_試用 Then
                ' Example: with Sk 5 and Sc 15, 3 remaining days shows the first box, 10 shows the
                ' second, and 20 shows neither. The branch conditions are disjoint because the
                ' second requires iDays > _noticeDays.
                If _noticeDays >= 0 And iDays <= _noticeDays Then
                    MessageBox.Show(復号化(_trialNoticeTitle) + vbCrLf + vbCrLf +
                                    復号化(_trialNoticeBody) + vbCrLf + vbCrLf +
                                    復号化(_daysLabel) + CStr(iDays), "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
                If _warnDays >= 0 And iDays > _noticeDays And iDays <= _warnDays Then
                    MessageBox.Show(復号化(_trialWarnTitle) + vbCrLf + vbCrLf +
                                    復号化(_trialWarnBody) + vbCrLf + vbCrLf + vbCrLf +
                                    復号化(_daysLabel) + CStr(iDays), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Construction performs the whole check, including registry writes and possible message
        ''' boxes.
        ''' </summary>
        Public Sub New(Optional A As String = "", Optional N As String = "", Optional K As String = "", Optional BAN As String = "",
                       Optional BRK As String = "", Optional BR As Integer = -1, Optional BN As String = "", Optional Sc As Integer = -1,
                       Optional Sk As Integer = -1)
            Initialize(A, N, K, BAN, BRK, BR, BN, Sc, Sk)
        End Sub
        ReadOnly Property StatusCode As Integer
            Get
                Return _status
            End Get
        End Property

        ReadOnly Property OKMessage As String
            Get
                Return GetStatusMessage()
            End Get
        End Property

        ReadOnly Property 認証画面過去表示 As String
            Get
                Dim s0 As String = CStr(BcRegistryReadFullKey(_regPathOm, _shownFlagValueName, "0"))
                認証画面過去表示 = s0

            End Get
        End Property

        ReadOnly Property RegisteredName As String
            Get
                Return _registeredName
            End Get
        End Property

        ReadOnly Property InstallDate As String
            Get
                Return _installDate
            End Get
        End Property

        ReadOnly Property RemainingDays As Integer
            Get
                Return _remainingDays
            End Get
        End Property

        ReadOnly Property EmbeddedName As String
            Get
                Return _embeddedName
            End Get
        End Property

        Public Function 解除キー登録画面表示(pMsg01 As String, pMsg02 As String) As Boolean
            Return ShowRegisterDialog(pMsg01, pMsg02)
        End Function

        Public Function 解除キー登録(p氏名 As String, p解除キー As String) As Integer
            Return RegisterReleaseKey(p氏名, p解除キー)
        End Function

        ''' <summary>
        ''' Runs the trial check again on current registry values without changing _status.
        ''' </summary>
        Public Function インストール日チェック() As Integer
            Dim p日数 As Integer = 0
            インストール日チェック = 0

            インストール日チェック = CheckTrial(p日数)
            Exit Function
        End Function

        Public Function レジストリ氏名解除キーチェック() As Boolean
            レジストリ氏名解除キーチェック = CheckRegisteredKey()
            Exit Function
        End Function

        ''' <summary>
        ''' Produces the user-facing key in four groups of four letters. Embedded keys use "_"
        ''' between groups and normal keys use a space.
        ''' </summary>
        Public Function 解除キー作成(pBcAppNo As String, p氏名 As String, Optional p組込用解除キー作成FG As Boolean = False) As String
            解除キー作成 = FormatReleaseKey(pBcAppNo, p氏名, p組込用解除キー作成FG)
        End Function

        Public Function 暗号化(pSrc As String) As String
            暗号化 = Bc暗号化(pSrc, _keyOm)
            Exit Function
        End Function

        Public Function 復号化(pSrc As String) As String
            復号化 = Bc復号化(pSrc, _keyOm)
            Exit Function
        End Function

        ''' <summary>
        ''' Both ByRef arguments are passed on by value, so the caller's strings are never changed.
        ''' </summary>
        Public Function 解除キー確認(ByRef p氏名 As String, ByRef p解除キー As String, Optional pAppNo As String = "", Optional p組込用解除キーFG As Boolean = False) As Boolean
            解除キー確認 = VerifyReleaseKey(p氏名, p解除キー, pAppNo, p組込用解除キーFG)
            Exit Function
        End Function

#Region "追加"
        ''' <summary>
        ''' Any status outside the seven constants gives "".
        ''' </summary>
        Private Function GetStatusMessage() As String

            Dim ss As String

            Select Case _status

                Case c認証_成功
                    ss = Bc復号化(cMsg_成功, _keyOm)
                Case c認証_組込
                    ss = Bc復号化(cMsg_組込, _keyOm)
                Case c認証_試用
                    ss = Bc復号化(cMsg_試用, _keyOm)
                Case c認証_失敗
                    ss = Bc復号化(cMsg_失敗, _keyOm)
                Case c認証_未録
                    ss = Bc復号化(cMsg_未録, _keyOm)
                Case c認証_相違
                    ss = Bc復号化(cMsg_相違, _keyOm)
                Case c認証_超過
                    ss = Bc復号化(cMsg_超過, _keyOm)
                Case Else
                    ss = ""
            End Select

            GetStatusMessage = ss

        End Function


        ''' <summary>
        ''' Fills ReleaseKeyForm from the current status and registry, shows it modally, then acts
        ''' on what was entered. A temporary key is checked first. Otherwise a register result of 1
        ''' tries a normal and then an embedded key, and any other result only records that the
        ''' dialog was shown. _status is not updated here, so the new state takes effect only in a
        ''' later instance.
        ''' </summary>
        Private Function ShowRegisterDialog(pMsg01 As String, pMsg02 As String) As Boolean

            Dim i1 As Integer = 0
            Dim frm As New ReleaseKeyForm

            'パラメータ設定　によって　テキストBOXの色を設定
            '解除キーの入力テキストBOX以外
            Dim s As String = ""
            ' A missing date decrypts to "" because an empty Base64 string decodes to an empty
            ' byte array.
            s = CStr(BcRegistryReadFullKeyToString(_regPathOm, _valDateOm, ""))

            s = 復号化(s)

            frm._productName = _appTitle

            ' Trial users see the remaining days. Everyone else sees the install date read from
            ' _regPathOm.
            If _status = c認証_試用 Then
                frm._installDate = "残日数 " + CStr(_remainingDays)
            Else
                frm._installDate = "Install   " + s
            End If

            frm._okMessage = GetStatusMessage()

            frm._firstMessage = pMsg01
            frm._secondMessage = pMsg02

            ' Only the values 6 and 7 exceed the trial value, so only successful or embedded
            ' status shows the stored registrant.
            If _status > c認証_試用 Then
                Dim s2 As String = ""
                s2 = BcRegistryReadFullKeyToString(_regPathOm, _valNameOm, "")

                s2 = 復号化(s2)

                frm._registrantName = "登録者  " + s2
            Else
                frm._registrantName = ""
            End If

            frm._passwordName = 復号化(Bc臨時_氏名)

            frm.ShowDialog()

            Dim ss_オペレータ As String = ""
            Dim strオペレータ As String = ""

            ss_オペレータ = frm._registeredName
            strオペレータ = frm._releaseKey

            ' A match records today's date as the temporary value and returns without touching the
            ' stored name and key.
            If CheckTemporaryKey(ss_オペレータ, strオペレータ) = True Then
                Return True
                Exit Function
            End If


            If frm._registerResult = 1 Then

                ' Both key kinds are accepted. RegisterReleaseKey repeats the same verification
                ' before it writes anything.
                If VerifyReleaseKey(ss_オペレータ, strオペレータ, _appNo) = True Or
                    VerifyReleaseKey(ss_オペレータ, strオペレータ, _appNo, True) = True Then

                    i1 = RegisterReleaseKey(ss_オペレータ, strオペレータ)

                    MessageBox.Show(復号化(Bcmsg_解除キー正しい), "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return True
                    Exit Function
                Else
                    Dim ss(4) As String
                    ss(0) = 復号化(Bcmsg_解除キー正しくない)
                    ss(1) = vbCrLf & vbCrLf
                    ss(2) = ss_オペレータ
                    ss(3) = vbCrLf
                    ss(4) = strオペレータ

                    MessageBox.Show(String.Concat(ss), "", MessageBoxButtons.OK, MessageBoxIcon.Hand)

                    Return False
                    Exit Function
                End If

            Else
                ' Any close other than register result 1 marks the dialog as shown, and that is
                ' what 認証画面過去表示 then reports.
                i1 = BcRegistrySetFullKey(_regPathOm, _shownFlagValueName, "1")

                Return False
                Exit Function

            End If

        End Function

        ''' <summary>
        ''' The temporary credentials only grant today. CheckTrial returns 1 while the stored date
        ''' equals the current yyyyMMdd and stops once the day changes.
        ''' </summary>
        Private Function CheckTemporaryKey(pName As String, pKey As String) As Boolean

            Dim i As Integer

            Dim s0 As String = System.DateTime.Now.ToString("yyyyMMdd")
            i = 0

            ' The entry is trimmed but otherwise compared exactly, so case counts.
            If pName.Trim = Bc復号化(Bc臨時_氏名, _keyOm) And pKey.Trim = Bc復号化(Bc臨時_解除, _keyOm) Then

                i = BcRegistrySetFullKey(_regPathOm, _valTempOm, Bc暗号化(s0, _keyOm))

                Return True
                Exit Function

            Else

                Return False
                Exit Function
            End If

        End Function

        ''' <summary>
        ''' Refuses the owner name, then requires an embedded-code key. It stamps today into both
        ''' embed date values, and CheckTrial treats that stamp as success for the rest of the day.
        ''' </summary>
        Private Function RegisterEmbedded(pName As String, pKey As String) As Boolean

            Dim i As Integer

            Dim s0 As String = System.DateTime.Now.ToString("yyyyMMdd")
            Dim s1 As String

            s1 = Bc復号化(_ownerNameEnc, _keyOm)
            i = 0
            If pName.Trim = s1.Trim Then
                Return False
                Exit Function
            End If


            If VerifyReleaseKey(pName, pKey, _appNo, True) <> True Then
                Return False
                Exit Function
            End If

            i = BcRegistrySetFullKey(_regPathUr, _valEmbedUr, Bc暗号化(s0, _keyUr))
            i = BcRegistrySetFullKey(_regPathOm, _valEmbedOm, Bc暗号化(s0, _keyOm))

            _embeddedName = pName
            _embeddedKey = pKey

            Return True

        End Function

        ''' <summary>
        ''' Returns 1 when the _regPathUr date was missing and both copies were written. It returns
        ''' 2 when only the _regPathOm copy was missing and was rewritten with today's date. It
        ''' returns 3 when both exist. In case 2 the rewritten copy differs from the older one
        ''' unless installation happened today, which CheckTrial then reports as -2.
        ''' </summary>
        Private Function InitInstallDate() As Integer

            Dim ss1 As String = ""
            Dim i As Integer = 0

            ss1 = ""
            ss1 = BcRegistryReadFullKeyToString(_regPathUr, _valDateUr, "")

            Dim s0 As String = System.DateTime.Now.ToString("yyyyMMdd")

            _installDate = s0

            If ss1.Trim = "" Then
                i = BcRegistrySetFullKey(_regPathUr, _valDateUr, Bc暗号化(s0, _keyUr))
                i = BcRegistrySetFullKey(_regPathOm, _valDateOm, Bc暗号化(s0, _keyOm))
                Return 1
                Exit Function
            Else

                ss1 = ""
                ss1 = BcRegistryReadFullKeyToString(_regPathOm, _valDateOm, "")
                If ss1.Trim = "" Then
                    i = BcRegistrySetFullKey(_regPathOm, _valDateOm, Bc暗号化(s0, _keyOm))
                    Return 2
                    Exit Function
                End If

                ' _installDate stays today's date in cases 1 and 2 and takes the stored value only
                ' here.
                _installDate = 復号化(ss1)

                Return 3
                Exit Function
            End If

        End Function

        ''' <summary>
        ''' Checks run in a fixed order. A future embed date gives -9. A same-day embed in both
        ''' copies gives 1. A same-day temporary key gives 1. A missing install date gives -1. A
        ''' future install date gives -9. Copies that differ give -2. A used-up trial gives -9. Only
        ''' after all of these does it return 2 with pDays set.
        ''' </summary>
        Private Function CheckTrial(ByRef pDays As Integer) As Integer

            Dim s0 As String = System.DateTime.Now.ToString("yyyyMMdd")
            Dim ss1 As String = ""
            Dim ss2 As String = ""
            Dim ss3 As String = ""
            Dim ss4 As String = ""
            Dim ss5 As String = ""

            ss1 = BcRegistryReadFullKeyToString(_regPathUr, _valDateUr, "")
            ss2 = BcRegistryReadFullKeyToString(_regPathOm, _valDateOm, "")

            ss3 = BcRegistryReadFullKeyToString(_regPathUr, _valEmbedUr, "")
            ss4 = BcRegistryReadFullKeyToString(_regPathOm, _valEmbedOm, "")

            ss5 = BcRegistryReadFullKeyToString(_regPathOm, _valTempOm, "")

            ss3 = Bc復号化(ss3, _keyUr)
            ss4 = Bc復号化(ss4, _keyOm)

            ' Val on a yyyyMMdd string gives a number whose order matches date order. Empty values
            ' become 0 and never count as future.
            If Val(ss3) > Val(s0) Or Val(ss4) > Val(s0) Then
                Return -9
                Exit Function
            End If

            ' Both copies must carry today's date. One copy alone falls through to the other
            ' checks.
            If ss3 = s0 And ss4 = s0 Then
                Return 1
                Exit Function
            End If

            ss5 = Bc復号化(ss5, _keyOm)

            If s0 = ss5 Then
                Return 1
                Exit Function
            End If

            ' The _regPathOm date is not checked for empty here. An empty one decrypts to "" and
            ' fails the equality test below, giving -2.
            If ss1.Trim() = "" Then
                Return -1
                Exit Function
            End If

            ss1 = Bc復号化(ss1, _keyUr)
            ss2 = Bc復号化(ss2, _keyOm)

            If Val(ss1) > Val(s0) Or Val(ss2) > Val(s0) Then
                Return -9
                Exit Function
            End If

            ' Trimmed strings are compared, so the two copies must decrypt to the same digits.
            If ss1.Trim() <> ss2.Trim() Then
                Return -2
                Exit Function
            End If

            ' Example: install ten days ago with BR 30 gives 30 - 10 = 20 remaining. Installed
            ' forty days ago gives -10, which the next test turns into -9.
            pDays = CInt(_trialDays - Bc日数差計算(ToSafeInt(ss1), ToSafeInt(s0)))

            If pDays < 0 Then
                Return -9
                Exit Function
            End If

            _remainingDays = pDays

            Return 2
            Exit Function

        End Function

        ''' <summary>
        ''' Returns True only if all four name and key values exist, both copies decrypt to the same
        ''' name and the same key, and that key verifies for the name with either the normal or the
        ''' embedded code.
        ''' </summary>
        Private Function CheckRegisteredKey() As Boolean

            Dim s0 As String = ""
            Dim ss1 As String = ""
            Dim ss2 As String = ""
            Dim ss3 As String = ""
            Dim ss4 As String = ""
            Dim ss5 As String = ""

            s0 = BcRegistryReadFullKeyToString(_regPathUr, _valDateUr, "")
            ss1 = BcRegistryReadFullKeyToString(_regPathOm, _valDateOm, "")
            ss2 = BcRegistryReadFullKeyToString(_regPathUr, _valNameUr, "")
            ss3 = BcRegistryReadFullKeyToString(_regPathOm, _valNameOm, "")
            ss4 = BcRegistryReadFullKeyToString(_regPathUr, _valReleaseUr, "")
            ss5 = BcRegistryReadFullKeyToString(_regPathOm, _valReleaseOm, "")


            If ss2.Trim = "" Then
                Return False
                Exit Function
            End If

            If ss3.Trim = "" Then
                Return False
                Exit Function
            End If

            If ss4.Trim = "" Then
                Return False
                Exit Function
            End If

            If ss5.Trim = "" Then
                Return False
                Exit Function
            End If

            ' The date values are decrypted and cached but are not part of the pass or fail
            ' decision.
            s0 = Bc復号化(s0, _keyUr)

            ss1 = Bc復号化(ss1, _keyOm)
            ss2 = Bc復号化(ss2, _keyUr)
            ss3 = Bc復号化(ss3, _keyOm)
            ss4 = Bc復号化(ss4, _keyUr)
            ss5 = Bc復号化(ss5, _keyOm)

            ' These fields are updated before the consistency tests, so RegisteredName can show a
            ' name even when this function returns False.
            _registeredName = ss3
            _registeredKey = ss5
            _installDate = ss1

            If ss2 <> ss3 Then
                Return False
                Exit Function
            End If

            If ss4 <> ss5 Then
                Return False
                Exit Function
            End If

            If VerifyReleaseKey(ss2, ss4, _appNo, True) Or VerifyReleaseKey(ss2, ss4, _appNo, False) Then
                Return True
            Else
                Return False
            End If

        End Function


        ''' <summary>
        ''' A blank pAppNo falls back to the constructor's application number. Only the computed
        ''' 16-letter string matters, so keys are matched letter for letter after normalising.
        ''' </summary>
        Private Function VerifyReleaseKey(pName As String, pKey As String, Optional pAppNo As String = "", Optional pEmbedded As Boolean = False) As Boolean

            Dim s0 As String = ""
            Dim s1 As String = ""
            Dim s2 As String = ""

            If pAppNo.Trim() = "" Then
                pAppNo = _appNo
            End If

            s0 = ""

            ' Trimming and uppercasing first means lower-case input is accepted.
            pKey = pKey.Trim().ToUpper()

            ' Only A to P survive, because those are the sixteen letters ComputeReleaseKey can
            ' emit. "abcd efgh_ijkl mnop" therefore reduces to "ABCDEFGHIJKLMNOP", so either group
            ' separator, or none, is accepted.
            For i As Integer = 0 To pKey.Length - 1
                s1 = pKey.Substring(i, 1)
                If s1 >= "A" And s1 <= "P" Then
                    s0 = s0 + s1
                End If
            Next

            s2 = ComputeReleaseKey(pAppNo, pName, pEmbedded).ToUpper()

            If s0 = s2 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Inserts the separator before positions 4, 8 and 12 of the 16 letters, giving "XXXX XXXX
        ''' XXXX XXXX" or the same with underscores.
        ''' </summary>
        Private Function FormatReleaseKey(pAppNo As String, pName As String, Optional pEmbedded As Boolean = False) As String


            Dim s0 As String = ComputeReleaseKey(pAppNo, pName, pEmbedded)
            Dim ss2 As String = ""
            Dim ss3 As String = " "

            If pEmbedded Then
                ss3 = "_"

            Else
                ss3 = " "
            End If

            ss2 = ""

            Dim i1 As Integer

            For i1 = 0 To s0.Length - 1
                If (i1 = 4) Or (i1 = 8) Or (i1 = 12) Then
                    ss2 = ss2 + ss3
                End If
                ss2 = ss2 + (s0.Substring(i1, 1))
            Next

            Return ss2

        End Function

        ''' <summary>
        ''' The name is hashed with MD5 together with the application number. A running sum mixes
        ''' each hash byte with a code byte. The result is folded to 8 bytes, and each byte is
        ''' spelled as two letters from A to P.
        ''' </summary>
        Private Function ComputeReleaseKey(pAppNo As String, pName As String, Optional pEmbedded As Boolean = False) As String

            Dim j As Integer
            Dim iw As Integer
            Dim hashBytes As Byte()
            Dim codeBytes As Byte()
            Dim buff1(BcLenCode - 1) As Integer
            Dim buff2(7) As Integer
            Dim s2 As String = ""
            Dim s3 As String = ""

            ' Fixed starting value for the running sum. Changing it changes every key ever issued.
            iw = 2334

            If pEmbedded = False Then
                s3 = (BcBCodeOm)
            Else
                s3 = (BcBCodeOk)
            End If

            ' Names shorter than 12 characters are padded with BcAddStr, cut to 12 and uppercased.
            ' Longer names are hashed exactly as given, so their case matters.
            If pName.Length < 12 Then
                pName = (pName + BcAddStr).Substring(0, 12).ToUpper()
            End If

            ' The same Shift_JIS code page must be used here when keys are issued and when they
            ' are verified, or non-ASCII names hash differently.
            hashBytes = ComputeHash(System.Text.Encoding.GetEncoding(BcEnc_Shift_Jis).GetBytes(pAppNo + pName))
            codeBytes = System.Text.Encoding.GetEncoding(BcEnc_Shift_Jis).GetBytes(s3)

            For j = 0 To 15
                ' Mod 67108864 (2^26) keeps iw bounded so the shifts and additions never overflow
                ' Int32. codeBytes needs at least 16 bytes, which both code strings provide.
                iw = (CInt(hashBytes(j)) + codeBytes(j) + iw + (iw >> 3) + (iw >> 11)) Mod 67108864
                buff1(j) = _encodeTable(iw Mod 256)
            Next

            For j = 0 To 7
                ' Adds the first and second halves of the 16 table outputs pairwise, keeping the
                ' low byte.
                buff2(j) = (buff1(j) + buff1(j + 8)) Mod 256
            Next

            s2 = ""

            ' High nibble then low nibble, each added to "A". For example the byte &H3C gives "D"
            ' (3) followed by "M" (12).
            For j = 0 To 7
                s2 = s2 + Chr(&H41 + (buff2(j) >> 4))
                s2 = s2 + Chr(&H41 + (buff2(j) Mod BcLenCode))
            Next


            Return s2

        End Function

        ''' <summary>
        ''' Returns -1 without writing anything when the key fails both checks. Otherwise it writes
        ''' the trimmed name and key into both copies and returns 1, whatever the individual
        ''' registry writes returned.
        ''' </summary>
        Private Function RegisterReleaseKey(pName As String, pKey As String) As Integer
            RegisterReleaseKey = 0

            Dim i As Integer = 0

            pName = pName.Trim()
            pKey = pKey.Trim()

            If (VerifyReleaseKey(pName, pKey, _appNo, False) = False) _
                And (VerifyReleaseKey(pName, pKey, _appNo, True) = False) Then
                RegisterReleaseKey = -1
                Exit Function
            End If

            i = BcRegistrySetFullKey(_regPathUr, _valNameUr, Bc暗号化(pName, _keyUr))
            i = BcRegistrySetFullKey(_regPathOm, _valNameOm, Bc暗号化(pName, _keyOm))

            i = BcRegistrySetFullKey(_regPathUr, _valReleaseUr, Bc暗号化(pKey, _keyUr))
            i = BcRegistrySetFullKey(_regPathOm, _valReleaseOm, Bc暗号化(pKey, _keyOm))

            RegisterReleaseKey = 1

        End Function

        ''' <summary>
        ''' Acts only on the _regPathOm copy.
        ''' </summary>
        Private Sub DeleteRegistryValue(pValueName As String)

            BcRegistryDeleteValue(_regPathOm, pValueName)

        End Sub

        ''' <summary>
        ''' Returns the 16-byte MD5 digest, exactly the count that ComputeReleaseKey's loop reads.
        ''' </summary>
        Private Function ComputeHash(pData As Byte()) As Byte()

            Dim s0 As Byte()
            Dim md5r As New MD5CryptoServiceProvider

            s0 = md5r.ComputeHash(pData)

            md5r.Clear()

            Return s0

        End Function

#End Region

        ''' <summary>
        ''' This one constant sets three things: buff1's size, the letter alphabet size (nibble
        ''' modulus), and the radix of the checksum text written by Bc暗号化.
        ''' </summary>
        Public Const BcLenCode As Integer = 16
        Public Const BcAddStr As String = "5HjK12FHyu08HuhHTtCd4378TyG"
        ''' <summary>
        ''' This key material both seeds BcMakeBKey and feeds ComputeReleaseKey directly. Changing
        ''' it invalidates stored values and issued keys alike.
        ''' </summary>
        Public Const BcBCodeOm As String = "hj8KgFtR64DjnBVcX3TkmDs$Yuh731S3AHv12345"
        Public Const BcBCodeOk As String = "4dnb8ghy60gGxAzRfvGtR63BbCcEhjKKmN2wFcWr"
        Public Const BcBCodeUr As String = "ykO96YrFjKWq47Yyc12DVcxzutNk8"

        ''' <summary>
        ''' Both bases are ciphertexts under _keyOm. Initialize appends the encrypted suffix to
        ''' them.
        ''' </summary>
        Public Const BcRegKey_Base_Om As String = "x9BZWNx/rVQfW+E6eXScrcMFJDZc"
        Public Const BcRegKey_Base_Ur As String = "x9BZWNx/rVQfhJW97/PwPeTBhlmXK2Xu6hKrMPErvz6/3D0="
        ''' <summary>
        ''' Plain labels that Initialize encrypts into the actual registry value names.
        ''' </summary>
        Public Const BcRegKey_氏名 As String = "氏名"
        Public Const BcRegKey_解除 As String = "解除"
        Public Const BcRegKey_日付 As String = "日付"
        Public Const BcRegKey_臨時 As String = "臨時"
        Public Const BcRegKey_組込 As String = "組込"

        ''' <summary>
        ''' Encrypted credentials that CheckTemporaryKey compares against.
        ''' </summary>
        Public Const Bc臨時_氏名 As String = "Y9jl3165"
        Public Const Bc臨時_解除 As String = "nXYgZg=="

        Public Const Bcmsg_解除キー正しくない As String = "bYCRW2AMHf1euDsgz0cOUYX3fvq93axpPVRQJw=="
        Public Const Bcmsg_解除キー正しい As String = "09ZJRbcILYNqcw5bwzHxTWLqcEXjvdQ6xIoW0yPx"
        Public Const Bcmsg_解除キーを登録して下さい As String = "UyFIl5UOtbJ/gcpLELXd86KS8PvjFklNYGk="
        Public Const Bcmsg_解除キー登録されていない As String = "bYCRW2AMHf1euJZYL5lXzELxUMeklLSFgDenbuMk"
        Public Const Bcmsg_試用期間超過 As String = "3Xf753wcYEQ6ZROB5j+i1WR5vtXWLA=="

        Public Const BcEnc_Shift_Jis As Integer = 932        'Shift_JIS 日本語(シフトJIS):MS932
        Public Const EncodingJis As Integer = 50220            'iso-2022-jp
        Public Const EncodingEuc As Integer = 51932            'EUC日本語

        ''' <summary>
        ''' Separates the Base64 body from the optional base-16 checksum in Bc暗号化's output.
        ''' </summary>
        Public Const _c項目区切 As String = "~!"

    ''' <summary>
    ''' Turns yyyyMMdd into "#m/d/yyyy#". Any value before 1970-01-01 is clamped to that date.
    ''' </summary>
    Public Function Bc日付リテラル(ByVal YYYYMMDD As Integer) As String

        If YYYYMMDD < 19700101 Then
            Return "#01/01/1970#"
            Exit Function
        End If

        Dim dd As Integer

        Dim mm As Integer

        Dim yy As Integer

        ' "/" is floating-point division, and the assignment rounds to Integer. MMDD is at most
        ' 1231, so the fraction never reaches 0.5 and the result is the year. The same reasoning
        ' holds for the month, since DD/100 is at most 0.31.
        yy = YYYYMMDD / 10000

        mm = (YYYYMMDD Mod 10000) / 100

        dd = YYYYMMDD Mod 100


        Return String.Concat(New String(6) {"#", mm.ToString(), "/", dd.ToString(), "/", yy.ToString(), "#"})

    End Function

    ''' <summary>
    ''' The delimiter search ignores case. The text after the first match is returned.
    ''' </summary>
    Public Function BcStrSpritRight(ByVal pSrc As String, ByVal pDelStr As String) As String
        '   デリゲートされた文字から右のみをとって戻す
        '   pSrc        :   対象データ（格納データ）
        '   pDelStr     :   切り取り文字列（デリファイ文字データ）
        '                   見つからない場合、""を返す

        Dim ri As Integer

        ri = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)

        If ri < 0 Then
            Return ""
            Exit Function
        End If

        ' Skips past the delimiter itself, so only the text after it is returned.
        Return BcStrLeftDell(pSrc, ri + pDelStr.Length)

    End Function

    ''' <summary>
    ''' A negative n returns the source unchanged. An n longer than the source returns "".
    ''' </summary>
    Public Function BcStrLeftDell(pSrc As String, n As Integer) As String
        '   左から指定文字数を削除して戻す
        '   pSrc        :   対象データ（格納データ）
        '   n           :   切り取り文字数

        If n < 0 Then
            Return pSrc
            Exit Function
        End If

        If pSrc.Length < n Then
            Return ""
            Exit Function
        End If

        Return pSrc.Substring(n, pSrc.Length - n)

    End Function

    ''' <summary>
    ''' A negative n returns "". An n past the end returns the whole source.
    ''' </summary>
    Public Function BcStrLeft(pSrc As String, n As Integer) As String
        '   左から指定された長さの文字列をとってかえす


        If n < 0 Then
            Return ""
            Exit Function
        End If

        If pSrc.Length < n Then
            Return pSrc
            Exit Function
        End If

        Return pSrc.Substring(0, n)

    End Function

    ''' <summary>
    ''' The delimiter search ignores case. The text before the first match is returned.
    ''' </summary>
    Public Function BcStrSpritLeft(pSrc As String, pDelStr As String) As String
        '   デリゲートされた文字列までを左文字列要素を取り出す
        '   pSrc        :   対象データ（格納データ）
        '   pDelStr     :   区切り文字列(delimiter)
        '                   見つかないときは、もとのデータを返す

        Dim i As Integer

        i = pSrc.ToUpper.IndexOf(pDelStr.ToUpper)
        If i < 0 Then
            Return pSrc
            Exit Function
        End If

        Return BcStrLeft(pSrc, i)

    End Function

    ''' <summary>
    ''' Counts whole days from the first date to the second. The result is positive when the second
    ''' date is later.
    ''' </summary>
    Public Function Bc日数差計算(ByVal FrmYYYYMMDD As Integer, ByVal ToYYYYMMDD As Integer) As Long
        '   FrmYYYYMMDD     ：  開始日　（表記　19990101）
        '   ToYYYYMMDD      ：　終了日　（表記　19990130）

        Dim d1 As DateTime
        Dim d2 As DateTime

        d1 = DateTime.Parse(Bc日付リテラル(FrmYYYYMMDD))
        d2 = DateTime.Parse(Bc日付リテラル(ToYYYYMMDD))

        ' DateDiff returns Long. CheckTrial subtracts it from _trialDays and converts back with
        ' CInt.
        Return DateDiff(DateInterval.Day, d1, d2)

    End Function

    Public Function BcRegistryReadFullKeyToString(ByVal FullKeyName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As String
        '   レジストリからの　文字を返す

        Return CStr(BcRegistryReadFullKey(FullKeyName, pGetValueName, pDefault))

    End Function

    ''' <summary>
    ''' Opens the subkey under HKEY_CURRENT_USER read-only. String values are trimmed. A missing
    ''' value returns pDefault.
    ''' </summary>
    Public Function BcRegistryReadFullKey(ByVal FullKeyName As String, ByVal pGetValueName As String, ByVal pDefault As Object) As Object
        '   レジストリから　値を返す

        Dim lo As Object

        Try
            Dim RegKey As Microsoft.Win32.RegistryKey
            ' For a missing subkey OpenSubKey returns Nothing. The following GetValue then throws
            ' NullReferenceException, and the catch turns that into pDefault. Other exceptions are
            ' not caught.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKeyName)

            lo = RegKey.GetValue(pGetValueName)
            RegKey.Close()

            If TypeOf lo Is String Then
                lo = CStr(lo).Trim
            End If

            If lo Is Nothing Then
                Return pDefault
                Exit Function
            Else
                Return lo
                Exit Function
            End If

        Catch ex2 As System.NullReferenceException
            Return pDefault
        End Try

    End Function

    ''' <summary>
    ''' Creates the subkey when it is absent and stores plocation. It returns 1 on success. On
    ''' failure it shows a message box and returns -1. Callers here store the result without acting
    ''' on it.
    ''' </summary>
    Public Function BcRegistrySetFullKey(ByVal FullKeyName As String, ByVal pSetValueName As String, ByVal plocation As Object) As Integer

        '   レジストリへの文字列のセット

        '   FullKeyName         レジストリキー項目（フォルダ）
        '                       　　　　パスは、"SOFTWARE\net"
        '   pSetValueName　　　　　　セットするレジストリキー名称（レジストリに格納）
        '   plocation           設定する内容

        Try

            Dim registerKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(FullKeyName, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

            registerKey.SetValue(pSetValueName, plocation)
            registerKey.Close()
            Return 1

        Catch ex As Exception

            MsgBox("RegistrySet Error " + ex.Message)
            Return -1

        End Try

    End Function

    ''' <summary>
    ''' Does nothing when the value is missing (throwOnMissingValue is False). When the subkey is
    ''' missing, Regkey is Nothing and the exception is swallowed by the empty catch.
    ''' </summary>
    Public Sub BcRegistryDeleteValue(ByVal FullKeyName As String, ByVal pDelValueName As String)
        '   レジストリの値を削除する

        Dim Regkey As Microsoft.Win32.RegistryKey
        Regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FullKeyName, True)
        Try
            Regkey.DeleteValue(pDelValueName, False)
            Regkey.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each Shift_JIS byte is added to four things: the previous ciphertext byte, a running sum of
    ''' earlier plaintext bytes (with two shifted copies), and a cycling key byte. The total is
    ''' reduced mod 256 and passed through _encodeTable. The result is Base64. With pSubRand 0 the
    ''' same text and key always give the same output.
    ''' </summary>
    Public Function Bc暗号化(ByVal pSrc As String, ByVal pBKey As Byte(),
                               Optional pSubRand As Integer = 0,
                               Optional ByVal pChecksumFG As Boolean = False) As String
        '   バイト配列単位で　加算方式暗号化で、バイト配列へ戻す
        '   pSrc            対象(入力)データ文字列
        '   pSubRand        サブランダムキー（予約）
        '                   Base64方式でエンコードされた文字列がかえる
        '   pBKey           対象変換テーブル　System.Text.Encoding.GetEncoding("shift-jis")
        '   pChecksumFG     Trueの場合、末尾　Base64CheckSum値をつける

        Dim i As Integer
        Dim qmBuf As Byte()
        Dim bBer As Byte
        Dim iBkeyCnt As Integer
        Dim issubr As Integer
        Dim bytRef As Byte()
        Dim s As String
        Dim itmp As Integer
        Dim CheckSum As String

        bytRef = System.Text.Encoding.GetEncoding(BcEnc_Shift_Jis).GetBytes(pSrc)

        issubr = 0

        ReDim qmBuf(bytRef.Length - 1)
        bBer = 0

        bBer = 0
        issubr = pSubRand

        iBkeyCnt = 0
        For i = 0 To bytRef.Length - 1
            ' issubr can reach 65534, so itmp can far exceed 255. The While loop below is a plain
            ' mod 256.
            itmp = CInt(bytRef(i)) + bBer + (issubr >> 5) + (issubr >> 3) + issubr + pBKey(iBkeyCnt)
            While itmp >= 256
                itmp -= 256
            End While

            qmBuf(i) = _encodeTable(itmp)
            ' Chaining on the previous ciphertext byte means one changed byte alters everything
            ' after it. Bc復号化 mirrors this by keeping the previous input byte.
            bBer = qmBuf(i)
            ' The sum runs over plaintext bytes. It serves both as extra key material and as the
            ' final checksum.
            issubr = issubr + bytRef(i)

            While issubr >= 65535
                issubr -= 65535
            End While

            iBkeyCnt = iBkeyCnt + 1
            ' The key cycles, so text longer than the key reuses key bytes from the start.
            If iBkeyCnt > pBKey.Length - 1 Then
                iBkeyCnt = 0
            End If

        Next i

        ' The final running sum written in base 16 is the checksum text appended when pChecksumFG
        ' is True.
        s = Convert.ToString(issubr, BcLenCode)

        CheckSum = s

        If pChecksumFG = False Then
            Return Convert.ToBase64String(qmBuf)
        Else
            Return (Convert.ToBase64String(qmBuf) + _c項目区切 + CheckSum)

        End If

    End Function

    ''' <summary>
    ''' Reverses Bc暗号化 step by step with the same key and pSubRand. The optional checksum after the
    ''' separator is compared with the running plaintext sum, and the outcome is reported through
    ''' the ByRef pChecksumFG. The decoded bytes are returned whether or not the checksum matches.
    ''' </summary>
    Public Function Bc復号化(ByVal pSrc As String, ByVal pBKey As Byte(),
                               Optional pSubRand As Integer = 0,
                               Optional ByRef pChecksumFG As Boolean = True) As String

        Dim qmBuf As Byte()
        Dim bBer As Byte
        Dim iBkeyCnt As Integer
        Dim i As Integer
        Dim ichecksum As Integer = 0
        Dim sCheckStr As String = ""
        Dim iw999 As Integer

        sCheckStr = ""
        bBer = 0
        ' Without a separator the checksum text is "" and the whole input is treated as Base64.
        sCheckStr = BcStrSpritRight(pSrc, _c項目区切)
        pSrc = BcStrSpritLeft(pSrc, _c項目区切)

        Dim bytRef As Byte() = Convert.FromBase64String(pSrc)

        ReDim qmBuf(bytRef.Length - 1)
        bBer = 0
        ichecksum = pSubRand

        iBkeyCnt = 0

        Dim iw As Integer
        Dim itmp As Integer

        For i = 0 To bytRef.Length - 1

            iw = _decodeTable(bytRef(i))

            ' Subtracts exactly the terms that encryption added, in the same order. It uses the
            ' same previous-ciphertext byte and the same running sum of earlier plaintext bytes.
            itmp = iw - bBer - (ichecksum >> 5) - (ichecksum >> 3) - ichecksum - pBKey(iBkeyCnt)

            ' The subtracted terms can exceed 255 many times over. Adding 256 until the value is
            ' non-negative is the inverse of the encoder's mod 256.
            While itmp < 0
                itmp += 256
            End While

            qmBuf(i) = CByte(itmp)

            iBkeyCnt = iBkeyCnt + 1
            If iBkeyCnt > pBKey.Length - 1 Then
                iBkeyCnt = 0
            End If

            ' Kept in step with the encoder's issubr, including the wrap at 65535.
            ichecksum += qmBuf(i)

            While ichecksum >= 65535
                ichecksum = ichecksum - 65535
            End While

            bBer = bytRef(i)

        Next i

        ' A missing checksum counts as a match.
        If sCheckStr.Trim() = "" Then
            pChecksumFG = True
        Else
            iw999 = Convert.ToInt32(sCheckStr.Trim(), BcLenCode)
            If iw999 = ichecksum Then
                pChecksumFG = True
            Else
                pChecksumFG = False
            End If

        End If

        Return System.Text.Encoding.GetEncoding(BcEnc_Shift_Jis).GetString(qmBuf)

    End Function

    ''' <summary>
    ''' Returns the Shift_JIS bytes of the key text with any zero byte replaced by 3, so no key
    ''' position adds nothing.
    ''' </summary>
    Public Function BcMakeBKey(ByVal pSrc As String) As Byte()

        Dim i As Integer
        Dim bB As Byte()
        bB = System.Text.Encoding.GetEncoding(BcEnc_Shift_Jis).GetBytes(pSrc)

        For i = 0 To bB.Length - 1
            If bB(i) = 0 Then
                bB(i) = 3
            End If
        Next i

        Return bB

    End Function


#Region "処理関数"

    ''' <summary>
    ''' Returns 0 for Nothing, blank text, or anything CInt rejects. Otherwise it converts the
    ''' leading numeric part picked out by _ctKiriStr. For example "12,345 days" becomes 12345.
    ''' </summary>
    Public Function ToSafeInt(pStr As String) As Integer
        '   文字列を整数変換

        Try
            ' Nothing throws here and the catch returns 0, so the IsNothing test that follows
            ' never sees Nothing.
            pStr = pStr.Trim()
            If IsNothing(pStr) = True Then
                Return 0
                Exit Function
            End If

            If pStr.Trim = "" Then
                Return 0
                Exit Function
            End If

            pStr = _ctKiriStr(pStr)

            Return CInt(pStr)
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Same as ToSafeInt but takes any object. The comparison with "" is late-bound because Option
    ''' Strict is Off.
    ''' </summary>
    Private Function _atCInt(ByVal pObj As Object) As Integer
        '   文字列を整数変換

        Dim s As String = ""

        Try
            If IsNothing(pObj) = True Then
                Return 0
                Exit Function
            End If

            If pObj = "" Then
                Return 0
                Exit Function
            End If

            s = pObj.ToString()

            s = _ctKiriStr(s)

            Return CInt(s)
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Scans from the left and keeps digits, the first "-" and the first ".". Commas are skipped.
    ''' The scan stops at any other character, or at a second "-" or ".". For example "1.5.2" gives
    ''' "1.5".
    ''' </summary>
    Private Function _ctKiriStr(s As String) As String
        '   文字列で有る場合は、切り取り文字返す

        Dim ss As String = ""
        Dim s1 As String = ""
        Dim b_ As Boolean
        Dim b_n As Boolean
        b_ = False
        b_n = False
        Dim i As Integer

        For i = 0 To s.Length - 1
            s1 = s.Substring(i, 1)

            Select Case s1
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    ss = ss + s1
                Case "-"
                    If b_ = False Then
                        ss = ss + s1
                        b_ = True
                    Else
                        Return ss
                    End If

                ' An empty Case: commas are dropped and scanning continues.
                Case (",")
                Case (".")
                    If b_n = False Then
                        ss = ss + s1
                        b_n = True
                    Else
                        Return ss
                    End If
                Case Else
                    Return ss
            End Select

        Next i

        Return ss

    End Function

#End Region

#Region " VB関数 "
    ''' <summary>
    ''' Replaces every match of SearchStr, ignoring case. After each replacement it searches again
    ''' from the start of the rebuilt string.
    ''' </summary>
    Public Function _atReplaceLS(ByVal SourceStr As String, ByVal SearchStr As String, ByVal ReplaceStr As String) As String
        '   VB関数 REPLACEに相当する関数　（ただし、大文字小文字を区別しない）

        Dim s As String
        Dim i As Integer = -1
        Dim ime As String

        s = ""
        ime = ""
        ' Without this guard the replacement would be found again on the next search and the loop
        ' would never end.
        If SearchStr.ToUpper = ReplaceStr.ToUpper Then
            Return (SourceStr)
            Exit Function
        End If

        '   あった場所を返す（０ベース）、見つからないと-1
        i = SourceStr.IndexOf(SearchStr, StringComparison.OrdinalIgnoreCase)

        While i >= 0
            s = Left(SourceStr, i)
            ' Mid is 1-based, hence the +1 on the 0-based index from IndexOf. It takes everything
            ' after the match.
            ime = Mid(SourceStr, i + SearchStr.Length + 1, SourceStr.Length - (i + SearchStr.Length))

            SourceStr = s + ReplaceStr + ime

            '   あった場所を返す（０ベース）、見つからないと-1
            i = SourceStr.IndexOf(SearchStr, StringComparison.OrdinalIgnoreCase)
        End While
        Return SourceStr

    End Function

#End Region


    End Class
End Module
