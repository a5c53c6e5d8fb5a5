'verschlüsselung und entschlüselung
Module Crypto
    ''' <summary>
    ''' Adds to each character code the code of one character of the upper-cased password and keeps
    ''' only the low 8 bits; an empty password returns the text unchanged.
    ''' </summary>
    Public Function EncryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, j As Integer
        Dim strBuff As String
        strPwd = UCase(strPwd)
        If Len(strPwd) Then
            For i = 1 To Len(strText)
                j = Asc(Mid(strText, i, 1))
                ' The key index is (i Mod Len)+1, so with a 3-letter password text positions 1, 2,
                ' 3, 4 use password characters 2, 3, 1, 2.
                j = j + Asc(Mid(strPwd, (i Mod Len(strPwd)) + 1, 1))
                strBuff = strBuff & Chr(j And &HFF)
            Next i
        Else
            strBuff = strText ' Kein Passwort - kein Encrypt
        End If
        EncryptText = strBuff
    End Function

    Public Function DecryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, j As Integer
        Dim strBuff As String
        strPwd = UCase(strPwd)
        If Len(strPwd) Then
            For i = 1 To Len(strText)
                j = Asc(Mid(strText, i, 1))
                ' Subtracting the same password character undoes EncryptText, and the &HFF mask
                ' wraps negatives, e.g. 10 - 65 = -55 becomes 201.
                j = j - Asc(Mid(strPwd, (i Mod Len(strPwd)) + 1, 1))
                strBuff = strBuff & Chr(j And &HFF)
            Next i
        Else
            strBuff = strText ' Kein Passwort - kein Decrypt
        End If
        DecryptText = strBuff
    End Function
End Module
