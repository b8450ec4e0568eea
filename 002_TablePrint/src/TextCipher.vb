Imports System.Security.Cryptography

''' <summary>
''' 文字暗号化・復号クラス
''' </summary>
Module TextCipher

    Public Const Version As String = "1.0.0.0,   2015/09/10"

    Private Const vzpFileFIXED As Int32 = 0
    Private Const vzpFileCHANGE As Int32 = 1

    ''' <summary>
    ''' Marker placed on both sides of the payload before chained encryption. The decrypting side
    ''' returns the text between the first and the last occurrence, so a payload that itself
    ''' contains the marker is still returned whole.
    ''' </summary>
    Private SeparateCharCryptCBC As String = Chr(8) & "{"

    ''' <summary>
    ''' Code page 932 is used to turn the key text passed to SetKeyFromText into key bytes.
    ''' </summary>
    Private Const CP_932 As Int32 = 932

    ''' <summary>
    ''' 単純暗号化用のキー（バイト列）
    ''' </summary>
    Private byteCryptKey As Byte() = System.Text.Encoding.ASCII.GetBytes("CRYPT_KEY_PLACEHOLDER")

    ''' <summary>
    ''' 既定の暗号化キー（バイト列）
    ''' </summary>
    Private byteDefaultKey As Byte() = System.Text.Encoding.ASCII.GetBytes("DEFAULT_KEY_PLACEHOLDER")

    ''' <summary>
    ''' 既定のパディング付き暗号化キー（バイト列）
    ''' </summary>
    Private byteChainKey As Byte() = System.Text.Encoding.ASCII.GetBytes("CHAIN_KEY_PLACEHOLDER")

    ''' <summary>
    ''' Ciphertext of the error-dialog text, decrypted with DecryptSimple when the dialog is shown.
    ''' It therefore depends on the current byteCryptKey: after SetKeyFromText or SetKeyFromBytes,
    ''' it decrypts under the new key.
    ''' </summary>
    Private Const ChainedErrorText As String = "Ke/5V8sOJrwkkLahUJWlyZyn1bOblebLyd2W"
    Private Const SimpleErrorText As String = "Ke/5V8sOJrwkkLahUJWlyZyn1bOWlenSyeGW"

    ''' <summary>
    ''' Padding length chosen by the previous getKeySixMix call, kept across calls. The next call
    ''' redraws once if it gets the same length, so consecutive paddings tend to differ in size.
    ''' </summary>
    Private LastKeyPos As Int32 = 0

    ''' <summary>
    ''' 置換表を復号するキー
    ''' </summary>
    Private DefaultCryptoKey As String = "TABLE_KEY_PLACEHOLDER"

    ''' <summary>
    ''' Each of the two table sets holds five tables, and EncryptChained and DecryptChained choose
    ''' among them with ss2 Mod 5. For text to round-trip, each ECB table must invert the CBC table
    ''' at the same index.
    ''' </summary>
    Private Const gCryptoKeysCount As Int32 = 5
    Private BytesPasswordsCBC As Byte()() = New Byte(gCryptoKeysCount - 1)() {}
    Private BytesPasswordsECB As Byte()() = New Byte(gCryptoKeysCount - 1)() {}

    ''' <summary>
    ''' Base64 ciphertexts of the hex-encoded tables. LoadTables decrypts them with
    ''' DecryptChainedDefault under DefaultCryptoKey, then converts them with HexToBytes.
    ''' </summary>
    Private Cryptoh1 As String = "oHMPrXwRYTerhR2JPOe6hT7CjDv93aF2GNeaPchhAq+KTgatkF0GiS2+j0HhrVLcmifUhQmTUgimaAWmbT7yuYMx+cRs9Zk85r2BRv32zYEhrF4ju3wvoT/HZRyYIcWQUQKJJMaQbTXVtmEyx4AJhS/WuYljIue2cA6TOfeyXh2JIbJJ/LVa/tmrcxmTZBrWuHk2w694EH8JhlEEnmsg2KNd9rZnI7plGoglp0DxpDHKmVkgtWgfxJ1oHcBzON+iOb9qJM6UcjPouXQelFAHhSjFYe2tRwiGEKVlH8qVPemvfTzmwYFRA3oDbwSlcC7eupBK6aVP6ch/G8dyC4cPwWn50a+ITfe6hT8Gq3A6za1xC4klrodXEtCghT3IfhGbY/3PqU3alSbgnjzcqnIz1YBL7N/Gl1sBqWT5pEbgxJBYG7iQXfmyUOnFexu6YvGgN+KSH8KPTf/JdCvOtpFA8bqiZPexVeXMoV8fuqVjC4wjsHoZombqq0/bs2j1un9J+c94Pt2+kVUFi2YYmCqtYyrUnnI3AKtnAIAkynkauk7WgxK3WtKXUxXHgRTGh04FmFr95adc4ZArzp9cK9vLlTrWjTn2tmMhky7BWyKmOdWqdjPak1X13rFqJbujWOSMJ72YWwrDmmwtxXURmmP5yZ8xsmX51pUft304+MJ2Pdu9kVEAhFQGkvXjy6yMdmA="
    Private Cryptoh2 As String = "i4Yrw5Hy7Z1B86xB37N6RuGSYAWufSfOkXIarE/Mh0L1xKJyOOCcP7xuKsNwMqlK0m4sr0PjyKVrCoZR9Neudj/NsGb6nz7EoWQPv5RiFp1F2KN5JbSFHaxd38aAA51iJ82ILNOhci/ZqlMRokPQcwmteyrgvJlV+bZWAbNl+9N9EIkTxX8Uo2Qex34ixoNK+8eWPAOfQMBf9NO0hFD327xuB3cew3QTvWf3r0n+x1382LuJMMORUAq+i0jq0Y8qmyqscT7y5bijZQGSLMKiWf/ZiSakSg+MJrmHVRipRACdcCzCkkYDjjnAXfTLoV8ayLKGNtSHMuGoVBKNLK1SCZAqvJddFKJPCpRwMMuqURGfRL5X9tSnZyfJqmsWnjvdtGcPqEjVgR3GcPG3jV4UsmMjuY5iBqFIA508tkrpvJtbFbCWUPSuV/HSiTvlhB2aPPy2TfnjxpxK4cKQXxanbBfWlTCoQM6wikT6y6p9ILla99CCIdGAG5ko4qMxzJ5jK8t3LNTCoFIQpX05vWb5v5hfEMuhdiy5dP7DoVwBljLHfgWsUsyPUQOya/vRkFsexZQ7BaNS4ZEt1a5/Q+nRq2MMfTDhp1EJhS6yR/u2WwCeaDPEZhmvfjnXqlgnznwYhjPqwZNuIeW5eBOLQ/fFeDu1a/y0kjO3gTjnxHoPvXpC/8ilTQurI92OYFst/RM="
    Private Cryptoh3 As String = "l5B1P/izZQ9RTdRrEK93NshtMMWgeCnRk28Wmjy0WBm/kWESwYgnrkrxzpFG/adV5Zhb9qtjGcCNS+S0aS7rto0v47Zg35Ay37OBSe7Wp1/ypFEDlUkCeROLGcR9AYxG+umsXB/CmmIXt2guynUCehK4lF4buJNO5p4zxZY52qhAyoIOwXj4v4VF9sp/NeC9nmEUq4Q2vWjxrYNH6s+ZbSKva/a1kkfdpzzBdfvomDXcwI5jAnMpz7uGOeSbbxOVJpk95syigDoBmU/hl0Dst2cnpkjVeUjOayPTp24Xnm8ZxJhODJ9zHa9GwHpEAqmKUhG7dxWaVAeLLdFrAHcBo0fOnmMc0Z0867SJR+PJekLjokPOfDzuy6ZjKNCCHpM666djIpVEyWQdrj7nzJtlGJNUA655JdyidRqpS9SAPvzSv5d5QNGTOd66eiraeB2dP/y2W/zjuZRF2KddGcOTU/jdrlPfkSzUrGg65MmlUOeSTgKENdWFL7JI/LZG376ddimtcB3as3Iuyqlf7aND0LGNRAGdbR+oX+S0fiCldP7EcQioSdKSUAe6bQ69ilIDjVLj1ZM/uFHhw59fG7qWU+ifR+C0YQq1XfC0TP60R+W+h1cHgkHu1KtxOMenag6MGJdpIM+vfk33xHgKlV7ywZkqvXD525Yu07F6O8+EROC8jEr8wKtwA3sTZmM+698="
    Private Cryptoh4 As String = "uooqy9CLTKqGWPSobSHJm1r3zJt5OdGlYDHXkyOjVQarZzrcvogrxXUUt2YAp0jOdPrnliDFj10ZqEwMqnhF4LJfI7hl648v57yETvTgvnAOlEz9wXQ2qVzrnXYIfTrzyp9M0K12PfvUo1kWuF7ehC/mv4JaBrWKPtyROuegSfCWMcVwO8FW9s+lcRmkdS7hvHU+yqRd648Zp35M8OO3kUvsoz7StHINozGzWunVhxywdDzpu10ToGsmz65cLcBv85Y13LR3S/LcrGb+sGYuvm4gjimuSfy3XACYYBuqRwGLZjHZuXY81ZEhpEgFsnVIA7J1E5Qqx6lU57hfAHX935AowppbFqhK+L6XahTEcT3qoDi/aybKoHQn6rlsCH4izJE54IUvs1cQkSjMl2olxG4pu4xTBrVnO+WWOMFtJN6rgTn10IgosGAqw3Mztl7oj1bwomYWy61j9NCSbinToFUYplbSdRK4k0kTu6N2EaE53LJhB50qr1XYrmLfnl8XvIMnzpxuOePJeEbfkTCrURCwdDnayJM824Q69cGDO79zCnk7w2cRwpJX+a2DNOfCkmH53qFBznojxKRmLM69ii3IZxfAcAuiOM+LKtWSHL+NUQOKMdqaajLMn0oYuXILexPFo18fvpdR97Jh+9mRNeebPtR3R+CDLNesiEPHpWkq16uCIdSVRc4/EOfquaA="
    Private Cryptoh5 As String = "roNGAGs1ul7y3YgNn2Qc1aM/+taxgjTel3ghtVHcjmAYxKxxOd6lUuejex64fwh/JKZyAmcQvIxfAXMsxp5kDqpUGahRzGj75LuPaRjau3YWmkPwsW0ejzm9VBuWMcuWXCS6XiG6i1wCo1APmjnCavvnwoRO++KxXgR5K9aLK8xqCogl3ZEcr3Q8679hFaeGVQq3dD/flCCOLtewcUL688V7G45EBYou1YApuFUcnSrAm2Mdv18WqX1O8MV0POmgOLRuJ9KrgDkCqGL3t3w41otGwG0BazO7S+7DoWcIfjTev5tQA4Ba/sVl+sKRWRW+gUsElDi3bSfBcyqtU+uMTNNwHb6YXQFzKMy2hjHnonggnz7Ffjz5zKVoMdqiTtCPUuSsa+qdPLiWN7t5NO7JkzHqrJBS+OWegSu0SsJ7OeS/o2Ehx3kYkEsKnkj1njvSgVPsjTngxJVBwo9QCbqHQt/GgCiiOdO1hk0VrZJL66I6zbJdB6MxsVPhuGDtxJBVF7doG6yPVASybjHbmyiZPfjWpHQ68NOKOLR0QtSLVOGWQMyfTNamZx7HhSDEj2oky5pOCJM1r1Tht4FG/9bEnFX6p2MaoUbykz/HZSy+U/fexKJR3q50Sv3Xq1kpxG/znVEFtIRPB7SJOsZ2J92RNN2MOL5nLrZM++a9iDa8mEn/68WjSxZ7WvfbqoJD/vc="
    Private Cryptoh6 As String = "nIssjI0pr03KnErTl1wPt38i0pRlL9asZDbdkS6fPebCiFP+98p+Gp5J/suBO65g/qWBFpJPC7CALK1yGMGhaSG7k1PjlTXMoWoVwINcDZAwq18WrVcTjyakSfuuTfvTpG8RnGMUv4xM/buQPcJe76p+OO3OqHxF2Zs3x6dhDKI2um3zznsOm1kdwX8jxoZdEqN5JNmYO8Ne8tvChF0azqlgCY035qBXAGn3vFIHhAmWVwqtcQOiWRnNnmD58b1r8KRN+9ildynjtXMRgynUjkHtli+2WxahMc2XVwmiQvK9oGYOsV8gw3sFfSXLoGs73L+EKK9I4btuGrpf8rdcF5YmvIZVDZ1G8rqccx3QlHEWpjm/ekcIn3xDA51T97ZrMsBzNLxyF4RU85lM9tKkUtmuZCfds3wt8r9n544rzqJwON/DnlPzo1AUm0PvkzS0ThSRGrB7N+SmVgKQWBu+hjj1vGb4oFUKq3xT/efGhyu4bjfWjkrHbQR/PNB3I9alfCe3kE8Ov3kyz72IMqU40rCLUyHOrnUXqkTcuHQQqUvUgxO2XdeYWBnRkCfZqXlI+uKccSq/V9udcSjMo3JG76xa5Kh0EZtU34sjp27+n08Nso9L4rlwOOOlehncnz+9V/nmvoRbBrF5G6VR7siLPeODLatSF5IguH9ODqtHAJBrNNGxYPcHjh6vjUo7Ifk="
    Private Cryptoh7 As String = "lGwr5MdqEWAq5pkjtHtH/dWOUf714KR8INKUMKxQ26uGOuzCmlzzrlkGq1Pkwl3qq00AdfW7hUYIjzbarH1N7NKFVfarTtyPYBjCn2AjwG8GeC7WnVYAZ/erUQiHH8OTUxWoSAKSaiCyfBvNnELBWOnQol4btZtqEqZD1rtuG7tO3Jg287RH47WBQ+GbaR3LnVUZn3IZni2kVxvQnmko78V6GZ5aFZ1XFZEuwFkUkSCxeDPbnEj2wZVWC6ZMCppMymf3zaNfGrqYWf23VPDalT/0nU3cfDzVfy7ZvIw7zapkJc+idRTIhyGUMcaRVgKqe0gFlDy8bjrJilHOfhORWeuJRgSheyOiYRfQoFkQlWkSoC+oS/bQpolD/NicT9WhdhCWZOWYNqt5DoU127yPOr2JRwKhZBerkUDLaPClbizcuXxI8r9uC5JoE5VV4qBMxqhc16lzLtiaOOS3m3AazY9gBZAipUUDolwZxqZtDaFL589/H7tk+KpCAIghs3w59LxgEaWEVAaxYjbenz7HdDLbq45aGLZgBIYq4ZhO+qNQ2Iha54Q+68WZWOe6eVAJmFv03rNq7J5B/Nm2jkwGrV30tGwns28gnkzUhFPxkDz34MWEFsiCTBCxdxnZqE/ejyvTpXVK9evBdiCpaTTRhzywWfethyCPQfnivHL/5rmgdh3Cd1H1rkeWfWZGC+o="
    Private Cryptoh8 As String = "p4VYG/GxKfGUVuKRPebNsHIUs31B7reTNPHJdPmhQPrZonI1/dGXOcaCRuWjc/S6XuTQiiK7hEj7z3Us1baTRgSFYAF/Bm4Hpm8j2KN2Pcl5CZ5pE5pY3Jg6tYgjjT3kuJVU8MiETP/Kpl8fw3sIcgWgdyvZpIpJ6qM7zq5b98dk8aU7+b9YDK97ONR6Q+7hvnxJ2b95EY0eoWIdxqFgH7t7FptH+rppHooorFIVoDHKpXo4zYZQ9NavaC3IqFr4niu1jFwFvIFbD5U9vHMywoI1rl7upYEalEPy0KFQ6sKBSf3JnVIVtlrrkD7s1K6OSw2tZgCAI82TNeeaRdByP8RZ99CwjkfNqHAx4KN6Kuy0X+B+FMWnYSPDnl/6uWkOrlnz1HcKhRTLdAWhcy7YlC3Wk2AXuIY5A5Aupz7HlFYOyaSIQd+kUO/Pfx+/VN6aKdB+A5FUGc6aOfPMuIg75qGBP9qIJLaNT/TovJla8b5rGtGKPOCCK7FI+7VE5LmVbBOOXAOqdR/RhmQamDvAaCLIjmgm2KplDI1FBIsy2HQIkR/HdQmobSjUoU0Mqnk826pZKtCNGJk69uCpiED50oMfqGUtuHc8wXcaj1jjfS3kt4ZC2aliMO24iDwIljOrRNKheDjqy6VkAYEVoGYNnlzrnEfAkiuobjby3qxaC5hoILqURwWXRZVrQvbiztk="
    Private Cryptoh9 As String = "w7NkA86J9/KWW+aTQOfMrHACrGAs1p1d+eOrVOGRLua+gloLt3olr0zownQTqj7UfBa/auvBm18Unknyu5BT8ceFX/61UMqGRAaqfjPouGcCgCXckDPXhx6dPwF7EZ5gF72GHb6IYRvAn0YFolXUeBC+i1QVv5hZ8K1F6tGDNtl8F5Ii3Jo438CPVPKldh7dxpZqAq9jBnb/uoJF7tOhcSiuVNmleye+ggiEIJZd8aBR/evWkTnipYVC3cFvOeKTI6ZaCq5qLdOudBGiTOfAgR/OZgiEHsqBC6lyLOWoRfPKp20o3Jh5IrFX1JNlHcekckf0w4EirnglsnoRmjfAlD/EgTn346BA77iNUvfRimgQjSChUxO4gFUFwY8wuVny0IMy5pk8xGMhoUHgtI1g/7V/Ov3uu4Yj2axe8Zw68t+qezXw1Iwyrmw3yItJ1pErr30Qfy3Rp4IwsHQg3sOQVvnfokK9WunNo14ivppnEaRO58FxEqpK0oAa0I0Yun9A7L1hJcizgi/Ym2wipkvVhVUXsIRA/NWPNbZpMLt8MbZpCYZL5pJB78ifTeO7eVAUuIEm2KdN3X8q0LJxNNy6fRmcQdiqVu/GcBOMH8Rv/s6fZy/QfUjq2sCOT+DVqEjXcga2h0L848KdQcxwIMaKKdt3EZo6+69RAquFRt6KVPHRqnQwwaFX9XE+DquBQj4="
    Private Cryptoh10 As String = "uoRiE+ubDc5vOrxPAJteFJ9L/Nm2iDv2xJxR5IwYnnAqxa9uM9mUOseCQNOVVNWDGZlwCW4i1KeALKyCQAe1gUDQrXIGfxeVZCHCm1cbvHkXm0f3w4E8uWT3o3shoFgGsoxI3KxiLtmfchPTkSuuRODHlVMRrYBI144ernkVrW3/u2Ly3Z4nyah9QOmpfSTQp2EmvadZ965U5LyMRAu2oGb/vl/82Yw/5pUvsUQIgRWmZizlrEj0wJZY/OWvikjTcviwfjjryZJeEJZMzpZd+Lh9Eoo0qnkPiUTzzK5e6c6SXCO9hSvtwWsBagGjeS/ms5hY6qU7y5xW+s9uBIoWyYQcsIlHCJQz2qBzK9SpYie4ZOaaPOrQmGoo7b9qEYQs1Y415okislkNmiPImmsozHMow6x4KOGdcCi5ZOiabDbqzZZ3O8Z7C6FnEJpo7aNU4bxl9cKQTwaSL+K2j2IMrmouxYIcmkkIuX5JA7yEI6dO69eJPfWqUN59PNWCLePInU/XqW5C8r2XOwSNOMJa8M2jbzPZtngntE/55bFhDXoinj78xFwQs4xO55JT8dClbCWxjTnGZueYWQuebx7Pm1Dyrlwgqmccjyq4YB6iP+vQonwmsXYh4L14Mc+6cQhz9611QPPTmm0irWbzw5VN8Mhn+b9WC4YcvYpOD5k02JdmHcSjWyzFb8msc2sq1NA="

    ''' <summary>
    ''' Starting values of the four running states ss1 to ss4. EncryptChained and DecryptChained
    ''' must start from the same values, so changing any of them makes existing ciphertext
    ''' unreadable.
    ''' </summary>
    Private BASE_INT_CODE As Int32 = 19216
    Private BASE_INT_CODE2 As Int32 = 191322
    Private BASE_INT_CODE3 As Int32 = 19241113
    Private BASE_INT_CODE4 As Int32 = 1596331

    Private CODE_PAGE_932 As Int32 = 932
    ''' <summary>
    ''' iPos starts at this offset and cycles only over the first cr.Length minus this many key
    ''' bytes. The minimum key length is this value plus 2, which is 5 bytes.
    ''' </summary>
    Private BYTES_IN_LIST_COUNT As Int32 = 3

    ''' <summary>
    ''' 単純暗号化用のキーを文字列から設定する
    ''' </summary>
    Public Sub SetKeyFromText(str As String)
        byteCryptKey = System.Text.Encoding.GetEncoding(CP_932).GetBytes(str)   'キー（バイト列）
    End Sub

    ''' <summary>
    ''' 単純暗号化用のキーをバイト列から設定する
    ''' </summary>
    Public Sub SetKeyFromBytes(byt() As Byte)
        ' The caller's array is kept by reference, so later changes the caller makes to it change
        ' the key too.
        byteCryptKey = byt   'キー（バイト列）
    End Sub

    Public Function DecryptSimple(strCrypt As String) As String
        ' This is the inverse of EncryptSimple: each byte has its key byte subtracted, with no
        ' chaining.
        Return Decrypt2(strCrypt, byteCryptKey, vzpFileFIXED)
    End Function

    Public Function DecryptChainedDefault(strCrypt As String, Optional keyText As String = "") As String
        Dim cr() As Byte
        ' A blank or whitespace-only keyText selects byteChainKey. keyText must not be Nothing,
        ' because Trim is called on it. This is the counterpart of EncryptPassphrase.
        If keyText.Trim = "" Then
            cr = byteChainKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If
        Return DecryptAndStrip(strCrypt, cr)
    End Function

    ''' <summary>
    ''' Decrypts in chained mode, then cuts out the payload between the separators. For example,
    ''' "k3Q" &amp; sep &amp; "hi" &amp; sep &amp; "Zx9a" gives "hi". It returns "" when the marker
    ''' is missing or appears only once, which also happens when the wrong key produces garbage.
    ''' </summary>
    Private Function DecryptAndStrip(strCrypt As String, ByRef cr() As Byte) As String
        If strCrypt.Trim = "" Then Return ""
        Dim ss_de04 As String = Decrypt2(strCrypt, cr, vzpFileCHANGE)

        Dim iPos_start As Int32 = ss_de04.IndexOf(SeparateCharCryptCBC)
        If iPos_start < 0 Then
            Return ""
        End If

        Dim iPos_end As Int32 = ss_de04.LastIndexOf(SeparateCharCryptCBC)
        If iPos_end <= iPos_start Then
            Return ""
        End If

        Return ss_de04.Substring(iPos_start + SeparateCharCryptCBC.Length, iPos_end - (iPos_start + SeparateCharCryptCBC.Length))
    End Function

    ''' <summary>
    ''' Reverses Encrypt2 byte by byte, with the key bytes cycling. FIXED example: cipher 10 with
    ''' key 20 gives 10-20 = -10, then +65536 And 255 = 246. In CHANGE mode, the previous ciphertext
    ''' byte and a quarter of it are also subtracted.
    ''' </summary>
    Private Function Decrypt2(input As String, ByRef cr() As Byte, fileFlg As Int32) As String
        Try
            Dim value As Byte() = Convert.FromBase64String(input)
            Dim bytes As Byte() = New Byte(value.Length - 1) {}
            Dim iKeyPos As Int32 = 0, TempBefore As Int32 = 0, temp As Int32 = 0
            Dim b As Int32

            For b = 0 To value.Length - 1
                If iKeyPos >= cr.Length Then iKeyPos = 0
                Select Case fileFlg
                    Case vzpFileFIXED
                        ' Adding 65536 brings the negative difference to a non-negative number
                        ' before the low 8 bits are kept.
                        temp = CInt(value(b)) - cr(iKeyPos) : temp = ((temp + 65536) And 255)
                        bytes(b) = CType(temp, Byte)
                    Case vzpFileCHANGE
                        ' TempBefore must be the previous ciphertext byte, matching Encrypt2,
                        ' which chains on its output. Example: previous cipher 40, key 5, cipher
                        ' 100 gives 100-5-40-10 = 45. Encrypt2 turns 45 back into 45+5+40+10 =
                        ' 100.
                        temp = CInt(value(b)) - cr(iKeyPos) - TempBefore - (TempBefore >> 2) : temp = ((temp + 65536) And 255)
                        bytes(b) = CType(temp, Byte) : TempBefore = value(b)
                End Select
                iKeyPos += 1
            Next
            ' The bytes are read as UTF-8 because Encrypt2 produced them from UTF-8.
            Return System.Text.Encoding.UTF8.GetString(bytes)
        Catch ex As Exception
            ' Invalid Base64 or an empty key ends up here. The user sees the decrypted error text
            ' plus the exception message, and the caller gets "".
            MessageBox.Show(DecryptSimple(SimpleErrorText) & vbCrLf & vbCrLf & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 単純暗号化用のキーで文字を暗号化する
    ''' </summary>
    ''' <param name="str">暗号化したい文字列</param>
    ''' <returns>暗号化された文字列</returns>
    Public Function EncryptSimple(str As String) As String
        Return Encrypt2(str, byteCryptKey, vzpFileFIXED)
    End Function

    ''' <summary>
    ''' Pairs with DecryptChainedDefault: same key choice, chained byte mode and separator wrapping.
    ''' </summary>
    Public Function EncryptPassphrase(str As String, Optional keyText As String = "") As String
        Dim cr() As Byte
        If keyText.Trim = "" Then
            cr = byteChainKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If

        Return PadAndEncrypt(str, cr)
    End Function

    ''' <summary>
    ''' ランダムな文字で前後を埋めて暗号化する
    ''' </summary>
    ''' <param name="str">暗号化したい文字列</param>
    ''' <returns>暗号化された文字列</returns>
    Private Function PadAndEncrypt(str As String, ByRef cr() As Byte) As String
        ' s1 is 3 to 8 random characters. s2 gets exactly 11 minus that length, so the padding
        ' always totals 11 characters. For example, s1 of 5 characters gives an s2 of 6.
        Dim s1 As String = getKeySixMix(3, 8)
        Dim s2 As String = getKeySixMix(11 - s1.Length, 11 - s1.Length)
        ' The padding characters are all ASCII, so in UTF-8 each one is a single byte.
        Return Encrypt2(s1 & SeparateCharCryptCBC & str & SeparateCharCryptCBC & s2, cr, vzpFileCHANGE)
    End Function

    ''' <summary>
    ''' In VB, + binds tighter than And, so the whole sum is masked to 8 bits. In CHANGE mode,
    ''' TempBefore holds the byte just written, so each output depends on every earlier one.
    ''' </summary>
    Private Function Encrypt2(input As String, ByRef cr() As Byte, fileFlg As Int32) As String
        Dim iKeyPos As Int32 = 0, TempBefore As Int32 = 0, temp As Int32 = 0
        Dim value As Byte() = System.Text.Encoding.UTF8.GetBytes(input)
        Dim bytes As Byte() = New Byte(value.Length - 1) {}
        Dim b As Int32

        For b = 0 To value.Length - 1
            If iKeyPos >= cr.Length Then iKeyPos = 0
            Select Case fileFlg
                Case vzpFileFIXED
                    temp = CInt(value(b)) + byteCryptKey(iKeyPos) And 255
                    bytes(b) = CType(temp, Byte)
                Case vzpFileCHANGE
                    temp = CInt(value(b)) + cr(iKeyPos) + TempBefore + (TempBefore >> 2) And 255
                    bytes(b) = CType(temp, Byte) : TempBefore = temp
            End Select
            iKeyPos += 1
        Next
        Return Convert.ToBase64String(bytes)
    End Function

    ''' <summary>
    ''' Builds a string of random length between iBytes and iPaddingSpace. Each character is drawn
    ''' from codes 48 to 122, which are ASCII characters from '0' to 'z'.
    ''' </summary>
    Private Function getKeySixMix(iBytes As Int32, iPaddingSpace As Int32) As String
        Dim byteValue As Int32 = 0
        Dim strKey6 As String = ""

        'make random length
        Dim byteKeyPos As Int32 = getRandomInt(iBytes, iPaddingSpace)
        ' Only one redraw is made, so the same length can still repeat. When both limits are
        ' equal, as for s2, the redraw returns the same value.
        If byteKeyPos = LastKeyPos Then
            byteKeyPos = getRandomInt(iBytes, iPaddingSpace)
        End If
        LastKeyPos = byteKeyPos

        'make random characters
        For w As Int32 = 1 To byteKeyPos
            byteValue = getRandomInt(48, 122)
            strKey6 &= Chr(byteValue)
        Next
        Return strKey6
    End Function

    ''' <summary>
    ''' Returns a value from iExclude to iMax inclusive. Example: for (3, 8) the span is 6, and a
    ''' random 1000 gives 1000 Mod 6 = 4, so the result is 7. Every caller in this module passes
    ''' iMax at least iExclude.
    ''' </summary>
    Private Function getRandomInt(iExclude As Int32, iMax As Int32) As Int32
        Dim imax_imin As Int32 = iMax - iExclude + 1
        Dim iRand As Int32
        Dim data As Byte() = New Byte(3) {}
        Dim generatedValue As Long
        Dim rng As New RNGCryptoServiceProvider()
        rng.GetBytes(data)
        generatedValue = 0
        ' The four random bytes are combined big-endian into 0 to 2^32-1. The inner product stays
        ' below 2^24 in Int32 before 256L widens it to Long.
        generatedValue = ((data(0) * 256 + data(1)) * 256 + data(2)) * 256L + data(3)
        ' A reversed range gets a positive span here. The result then counts upward from iExclude.
        If imax_imin < 0 Then
            imax_imin *= -1
        End If
        iRand = CInt(generatedValue Mod imax_imin)

        Return iRand + iExclude
    End Function

    ''' <summary>
    ''' Splits comma-separated numbers. Val yields 0 for an item that is not numeric.
    ''' </summary>
    Private Function ToIntList(sList As String) As Int32()
        Dim sEnc() As String = Split(sList.Trim, ",")
        Dim IntEnc(sEnc.Length - 1) As Int32
        For iP As Int32 = 0 To IntEnc.Length - 1
            IntEnc(iP) = Val(sEnc(iP))
        Next
        Return IntEnc
    End Function

    Private Function ToByteList(sList As String) As Byte()
        Dim ByteEnc() As String = Split(sList.Trim, ",")
        Dim BytesEnc(ByteEnc.Length - 1) As Byte
        For iP As Int32 = 0 To BytesEnc.Length - 1
            ' Keeps only the low 8 bits, so "300" becomes 44.
            BytesEnc(iP) = Val(ByteEnc(iP)) And 255
        Next
        Return BytesEnc
    End Function

    ''' <summary>
    ''' Each pair of hex digits becomes one byte, so "0aFF" gives {10, 255}. An odd length shows a
    ''' dialog and returns Nothing. A character that is not hex makes Convert.ToInt32 raise, which
    ''' is not caught here.
    ''' </summary>
    Public Function HexToBytes(ByVal sEnc As String) As Byte()
        sEnc = sEnc.Trim
        If sEnc.Length Mod 2 = 1 Then
            MessageBox.Show("文字数が偶数ではありません。" & vbCrLf & vbCrLf & "nothing を返します。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            HexToBytes = Nothing
            Exit Function
        End If

        Dim BytesEnc(sEnc.Length \ 2 - 1) As Byte
        For iP As Int32 = 0 To sEnc.Length \ 2 - 1
            BytesEnc(iP) = CByte(System.Convert.ToInt32(sEnc.Substring(iP * 2, 2), 16))
        Next
        Return BytesEnc
    End Function

    ''' <summary>
    ''' 置換表を読み込む
    ''' </summary>
    Public Sub LoadTables()
        ' This must run before EncryptChained or DecryptChained, which index these tables. The
        ' calls here do not depend on the tables, because DecryptChainedDefault uses Decrypt2
        ' only. If a table fails to decrypt, it becomes an empty array via HexToBytes(""), and the
        ' chained methods then fail when indexing it.
        BytesPasswordsCBC(0) = HexToBytes(DecryptChainedDefault(Cryptoh1, DefaultCryptoKey))
        BytesPasswordsCBC(1) = HexToBytes(DecryptChainedDefault(Cryptoh2, DefaultCryptoKey))
        BytesPasswordsCBC(2) = HexToBytes(DecryptChainedDefault(Cryptoh3, DefaultCryptoKey))
        BytesPasswordsCBC(3) = HexToBytes(DecryptChainedDefault(Cryptoh4, DefaultCryptoKey))
        BytesPasswordsCBC(4) = HexToBytes(DecryptChainedDefault(Cryptoh5, DefaultCryptoKey))

        BytesPasswordsECB(0) = HexToBytes(DecryptChainedDefault(Cryptoh6, DefaultCryptoKey))
        BytesPasswordsECB(1) = HexToBytes(DecryptChainedDefault(Cryptoh7, DefaultCryptoKey))
        BytesPasswordsECB(2) = HexToBytes(DecryptChainedDefault(Cryptoh8, DefaultCryptoKey))
        BytesPasswordsECB(3) = HexToBytes(DecryptChainedDefault(Cryptoh9, DefaultCryptoKey))
        BytesPasswordsECB(4) = HexToBytes(DecryptChainedDefault(Cryptoh10, DefaultCryptoKey))
    End Sub

    ''' <summary>
    '''  既定の暗号化キーを使って暗号化する
    ''' </summary>
    ''' <param name="str">暗号化したい文字列</param>
    ''' <returns>暗号化された値</returns>
    Public Function EncryptWithDefaultKey(str As String, Optional keyText As String = "") As String
        ' A blank keyText selects byteDefaultKey. This is the counterpart of
        ' DecryptWithDefaultKey, and any key must be at least 5 bytes.
        Dim cr() As Byte
        If keyText.Trim = "" Then
            cr = byteDefaultKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If
        Return EncryptChained(str, cr)
    End Function

    ''' <summary>
    '''  既定の暗号化キーを使って復号する
    ''' </summary>
    ''' <param name="str">復号したい文字列</param>
    ''' <returns>復号された値</returns>
    Public Function DecryptWithDefaultKey(str As String, Optional keyText As String = "") As String
        Dim cr() As Byte
        If keyText.Trim = "" Then
            cr = byteDefaultKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If
        Return DecryptChained(str, cr)
    End Function

    ''' <summary>
    ''' s1 is 3 to 10 characters and s2 brings the padding to exactly 13. Because the padding is
    ''' ASCII, it adds 13 bytes plus 4 bytes for the two separators after code page 932 encoding.
    ''' This pairs with DecryptPadded.
    ''' </summary>
    Public Function EncryptPaddedDefault(str As String, Optional keyText As String = "") As String
        Dim s1 As String, s2 As String
        Dim cr() As Byte
        If keyText.Trim = "" Then
            cr = byteChainKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If
        s1 = getKeySixMix(3, 10)
        s2 = getKeySixMix(13 - s1.Length, 13 - s1.Length)
        Return EncryptChained(s1 & SeparateCharCryptCBC & str & SeparateCharCryptCBC & s2, cr)
    End Function

    ''' <summary>
    '''  パディング付きで暗号化された文字列を復号する
    ''' </summary>
    ''' <param name="str">復号したい文字列</param>
    ''' <returns>復号された値</returns>
    Public Function DecryptPadded(str As String, Optional keyText As String = "") As String
        If str.Trim = "" Then Return ""
        Dim de_04 As String
        Dim iStart As Int32, iEnd As Int32
        Dim cr() As Byte
        If keyText.Trim = "" Then
            cr = byteChainKey
        Else
            cr = System.Text.Encoding.GetEncoding(932).GetBytes(keyText)
        End If

        ' A short key or a decryption error yields "", which then fails the separator check and
        ' returns "".
        de_04 = DecryptChained(str, cr)
        iStart = de_04.IndexOf(SeparateCharCryptCBC)
        If iStart < 0 Then
            Return ""
        End If
        iEnd = de_04.LastIndexOf(SeparateCharCryptCBC)
        If iEnd <= iStart Then
            Return ""
        End If
        Return de_04.Substring(iStart + SeparateCharCryptCBC.Length, iEnd - (iStart + SeparateCharCryptCBC.Length))
    End Function

    ''' <summary>
    '''  置換表と連鎖した値で暗号化する
    ''' </summary>
    ''' <param name="str">暗号化したい文字列</param>
    ''' <returns>暗号化された値</returns>
    Public Function EncryptChained(str As String, cr() As Byte) As String
        Dim bytesPW() As Byte
        Dim iKeyPos As Int32 = 0, iPos As Int32 = 0

        Dim ss1 As Int32 = BASE_INT_CODE : Dim ss2 As Int32 = BASE_INT_CODE2 : Dim ss3 As Int32 = BASE_INT_CODE3 : Dim ss4 As Int32 = BASE_INT_CODE4
        ' Keys shorter than 5 bytes are rejected with a dialog and "" is returned.
        If cr.Length < BYTES_IN_LIST_COUNT + 2 Then
            MessageBox.Show("パスワードの桁数が短すぎます。" & CStr(BYTES_IN_LIST_COUNT + 2) & "桁以上。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End If

        ' Code page 932 turns each character into one or two bytes, and the ciphertext has exactly
        ' that many bytes.
        Dim ByteData() As Byte = System.Text.Encoding.GetEncoding(CODE_PAGE_932).GetBytes(str)

        bytesPW = New Byte(ByteData.Length - 1) {}

        iKeyPos = 0 : iPos = BYTES_IN_LIST_COUNT
        Dim tableByte As Byte
        For iLoop As Int32 = 0 To ByteData.Length - 1
            If iKeyPos >= cr.Length Then iKeyPos = 0
            ' Example with an 8-byte key: iKeyPos cycles 0 to 7, while iPos runs 3,4,0,1,2,3,4,0
            ' and so on, because it resets once it reaches 5.
            If iPos >= cr.Length - BYTES_IN_LIST_COUNT Then iPos = 0

            ' The 28-bit mask keeps ss2 non-negative, so Mod 5 always gives 0 to 4. The sum stays
            ' below 2^29, which fits in Int32.
            ss2 = (cr(iPos) + ss2 + (ss2 >> 1) + (ss2 >> 7)) And &HFFFFFFF

            ' ByteData(iLoop) runs from 0 to 255, so every CBC table needs 256 entries. There is
            ' no Try here, so missing tables raise to the caller.
            tableByte = BytesPasswordsCBC(ss2 Mod 5)(ByteData(iLoop))

            ss1 = (cr(iKeyPos) + ss1 + (ss1 >> 2) + (ss1 >> 5)) And &HFFFFFFF
            ' And binds tighter than Xor in VB, so only the masked low byte of ss1+ss3+ss4 is
            ' XORed in. Each state is below 2^28, so the sum is below 2^30 and does not overflow.
            bytesPW(iLoop) = CType(tableByte Xor (ss1 + ss3 + ss4) And 255, Byte)

            ' The update order here must match DecryptChained exactly: ss3 takes the cipher byte
            ' and ss4 the plain byte.
            ss3 = ((ss3 + bytesPW(iLoop) + (bytesPW(iLoop) >> 3))) And &HFFFFFFF
            ss4 = ((ss4 + ByteData(iLoop) + (ByteData(iLoop) >> 3))) And &HFFFFFFF

            iKeyPos += 1 : iPos += 1
        Next

        Return Convert.ToBase64String(bytesPW)
    End Function

    ''' <summary>
    '''  置換表と連鎖した値で復号する
    ''' </summary>
    ''' <param name="str">復号したい文字列</param>
    ''' <returns>復号された値</returns>
    Public Function DecryptChained(str As String, cr() As Byte) As String
        Dim iKeyPos As Int32 = 0, iPos As Int32 = 0

        Dim ss1 As Int32 = BASE_INT_CODE : Dim ss2 As Int32 = BASE_INT_CODE2 : Dim ss3 As Int32 = BASE_INT_CODE3 : Dim ss4 As Int32 = BASE_INT_CODE4
        If cr.Length < BYTES_IN_LIST_COUNT + 2 Then
            MessageBox.Show("パスワードの桁数が短すぎます。" & CStr(BYTES_IN_LIST_COUNT + 2) & "桁以上。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End If
        Try
            Dim value As Byte() = Convert.FromBase64String(str)
            Dim bytePW() As Byte = New Byte(value.Length - 1) {}
            Dim byteKEY As Int32

            iKeyPos = 0 : iPos = BYTES_IN_LIST_COUNT
            For iLoop As Int32 = 0 To value.Length - 1
                If iKeyPos >= cr.Length Then iKeyPos = 0
                If iPos >= cr.Length - BYTES_IN_LIST_COUNT Then iPos = 0

                ss1 = (cr(iKeyPos) + ss1 + (ss1 >> 2) + (ss1 >> 5)) And &HFFFFFFF
                ' This recovers the CBC table output for this position, a value from 0 to 255 used
                ' to index the ECB table.
                byteKEY = value(iLoop) Xor ((ss1 + ss3 + ss4) And 255)

                ss2 = (cr(iPos) + ss2 + (ss2 >> 1) + (ss2 >> 7)) And &HFFFFFFF

                bytePW(iLoop) = BytesPasswordsECB(ss2 Mod 5)(byteKEY)

                ' ss3 is fed the incoming cipher byte and ss4 the recovered plain byte, mirroring
                ' EncryptChained.
                ss3 = (ss3 + value(iLoop) + (value(iLoop) >> 3)) And &HFFFFFFF
                ss4 = (ss4 + bytePW(iLoop) + (bytePW(iLoop) >> 3)) And &HFFFFFFF

                iKeyPos += 1 : iPos += 1
            Next

            Return System.Text.Encoding.GetEncoding(CODE_PAGE_932).GetString(bytePW)
        Catch ex As Exception
            ' Invalid Base64, tables not yet loaded or too short, and similar failures end here.
            ' The dialog is shown and "" is returned.
            MessageBox.Show(DecryptSimple(ChainedErrorText) & vbCrLf & vbCrLf & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function

End Module
