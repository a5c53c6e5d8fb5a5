Module Crypto
    ' Function: EncryptText
    ' Inputs:  the String to be encrypted and the encryption Password
    ' Outputs: returns the encrypted string

    Public Function EncryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, c As Integer
        Dim strBuff As String
        ' Ensure that the password is upper case
        strPwd = UCase$(strPwd)

        ' The key starts at the second password character: with password AB, position 1 uses B and
        ' position 2 uses A. For example, A (65) plus B (66) gives 131, and 200 plus 66 gives 266,
        ' which And 255 keeps as 10.
        If (Len(strPwd) <> 0) Then
            ' Perform the encryption
            For i = 1 To Len(strText)
                ' Get the character code of the character
                c = Asc(Mid$(strText, i, 1))
                ' Add the character code of the relevant password character 
                ' (cycle through the password, if necessary)
                c = c + Asc(Mid$(strPwd, (i Mod Len(strPwd)) + 1, 1))
                ' If the result is greater than 255 then wrap it
                ' Convert back to a character, adding it to the return string
                strBuff = strBuff & Chr(c And 255)
            Next
        Else
            ' No Password! strBuff = no encryption
            strBuff = strText
        End If
        ' With a non-empty password, an empty text returns Nothing, since strBuff is never
        ' assigned.
        Return strBuff
    End Function

    ' Function: DecryptText
    ' Inputs:  the String to be decrypted and the decryption Password
    ' Outputs: returns the decrypted string

    Public Function DecryptText(ByVal strText As String, ByVal strPwd As String)
        Dim i As Integer, c As Integer
        Dim strBuff As String
        ' Ensure that the password is upper case
        strPwd = UCase$(strPwd)

        ' Subtraction wraps the same way: 10 minus 66 is -56, and And 255 turns it back into 200.
        If Len(strPwd) <> 0 Then
            ' Perform the decryption
            For i = 1 To Len(strText)
                ' Get the character code of the character
                c = Asc(Mid$(strText, i, 1))
                ' Subtract the character code of the relevant password character (cycle back 
                ' through the password, if necessary)
                c = c - Asc(Mid$(strPwd, (i Mod Len(strPwd)) + 1, 1))
                ' If the result is less than 0 then wrap it
                ' Convert back to a character, assign to the return string
                strBuff = strBuff & Chr(c And 255)
            Next i
        Else
            ' No Password! strBuff = no decryption
            strBuff = strText
        End If
        Return strBuff
    End Function
End Module
