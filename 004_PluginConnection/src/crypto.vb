''' <summary>
''' Reversible character shift keyed by an uppercased password, so the password's case does not
''' matter. Character i is shifted by password character (i Mod length)+1. With "AB", i=1 uses 'B'
''' and i=2 uses 'A'. Encrypt adds and Decrypt subtracts, and And &amp;HFF wraps results into 0–255.
''' An empty password returns the text unchanged.
''' </summary>
Module Crypto

    Public Function EncryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, c As Integer
        Dim strBuff As String
        strPwd = UCase(strPwd)
        If Len(strPwd) = 0 Then
            EncryptText = strText
        Else
            For i = 1 To Len(strText)
                c = Asc(Mid(strText, i, 1))
                c = c + Asc(Mid(strPwd, (i Mod Len(strPwd)) + 1, 1))

                strBuff = strBuff & Chr(c And &HFF)
            Next
            EncryptText = strBuff
        End If
    End Function
    Public Function DecryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, c As Integer
        Dim strBuff As String
        strPwd = UCase(strPwd)
        If Len(strPwd) = 0 Then
            DecryptText = strText
        Else
            For i = 1 To Len(strText)
                c = Asc(Mid(strText, i, 1))
                c = c - Asc(Mid(strPwd, (i Mod Len(strPwd)) + 1, 1))

                strBuff = strBuff & Chr(c And &HFF)
            Next
            DecryptText = strBuff
        End If
    End Function
End Module
