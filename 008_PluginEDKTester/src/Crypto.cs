/*
 * Shifts each character of a text by the code of a password character, adding to encrypt and
 * subtracting to decrypt, and keeps every result in 0..255 by masking with 0xFF. The password is
 * upper-cased first, so "key" and "KEY" give the same result, and an empty password returns the
 * text unchanged.
 */
using System.Data.SqlClient;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;

namespace Plugin_EDKTester
{
    [StandardModule()]
    internal sealed class Crypto
    {
        public static object EncryptText(string strText, string strPwd)
        {
            int intAsc;
            // Stays null when the text is empty and a password is given, because the loop never
            // runs.
            string encryptedText = default;
            strPwd = Strings.UCase(strPwd);
            if (Strings.Len(strPwd) != 0)
            {
                for (int i = 1; i <= Strings.Len(strText); i++)
                {
                    intAsc = Strings.Asc(Strings.Mid(strText, i, 1));
                    // The password position is i % len + 1. With password "AB", the first
                    // character uses 'B' (66), so 'A' (65) becomes code 131.
                    intAsc = intAsc + Strings.Asc(Strings.Mid(strPwd, i % Strings.Len(strPwd) + 1, 1));
                    encryptedText += Strings.Chr(intAsc & 0xFF);
                }
            }
            else
            {
                encryptedText = strText;
            }

            return encryptedText;
        }

        public static object DecryptText(string strText, string strPwd)
        {
            int intAsc;
            string decryptedText = default;
            strPwd = Strings.UCase(strPwd);
            if (Strings.Len(strPwd) != 0)
            {
                for (int i = 1; i <= Strings.Len(strText); i++)
                {
                    intAsc = Strings.Asc(Strings.Mid(strText, i, 1));
                    // Masking undoes the addition: 131 - 66 = 65, and a negative difference such
                    // as -56 wraps to 200.
                    intAsc = intAsc - Strings.Asc(Strings.Mid(strPwd, i % Strings.Len(strPwd) + 1, 1));
                    decryptedText += Strings.Chr(intAsc & 0xFF);
                }
            }
            else
            {
                decryptedText = strText;
            }

            return decryptedText;
        }
    }
}
