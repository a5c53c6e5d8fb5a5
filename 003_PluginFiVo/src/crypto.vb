Imports VB = Microsoft.VisualBasic

''' <summary>
''' Shifts each character code of a string up (EncryptText) or down (DecryptText) by the code of a
''' repeating, uppercased password character, wrapping at 256, so DecryptText with the same password
''' reverses EncryptText.
''' </summary>
Module Crypto

    Public Function EncryptText(ByVal strText As String, ByVal strPwd As String)

        Dim i As Integer
        Dim j As Integer
        Dim l_strTmp As String

        strPwd = VB.UCase(strPwd)

        If VB.Len(strPwd) > 0 Then
            For i = 1 To VB.Len(strText)
                j = VB.Asc(VB.Mid$(strText, i, 1))

                ' The index (i Mod length)+1 starts one character in: with password "AB", i=1 uses
                ' B and i=2 uses A.
                j = j + VB.Asc(VB.Mid$(strPwd, ((i Mod VB.Len(strPwd)) + 1), 1))

                l_strTmp = l_strTmp & VB.Chr(j And 255)
            Next i
        Else
            l_strTmp = strText
        End If

        EncryptText = l_strTmp

    End Function

    Public Function DecryptText(ByVal strText As String, ByVal strPwd As String)

        Dim i As Integer
        Dim j As Integer
        Dim l_strTmp As String

        strPwd = VB.UCase(strPwd)

        If VB.Len(strPwd) > 0 Then
            For i = 1 To VB.Len(strText)
                j = VB.Asc(VB.Mid$(strText, i, 1))

                ' And 255 also wraps negative results: 10 - 66 = -56 becomes 200.
                j = j - VB.Asc(VB.Mid$(strPwd, ((i Mod VB.Len(strPwd)) + 1), 1))

                l_strTmp = l_strTmp & VB.Chr(j And 255)
            Next i
        Else
            l_strTmp = strText
        End If

        DecryptText = l_strTmp

    End Function
End Module
