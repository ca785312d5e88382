Option Explicit On 
Imports System.Text
Imports System.Security.Cryptography
''' <summary>
''' Encrypts strings to Base64 text with Triple DES and decrypts them back, both functions keying
''' with an MD5 hash of the same module-level string and sharing one fixed IV. EC goes from UTF-8
''' bytes to encryption to Base64, and DC undoes those steps in reverse order. EC lets failures
''' propagate, while DC returns them as text.
''' </summary>
Public Module Crypt

    ' Initialization vector value to make the algorithm stronger
    Dim lbtVector() As Byte = {&HF0, &H3, &H2D, &H1D, &H0, _
        &H4C, &HAD, &H3B}

    ' Hashing value
    Dim lscryptoKey As String = "<encryption-key>"

    Public Function EC(ByVal iVal As String) As String
        Dim ldbytKey() As Byte
        Dim ldtbInputArray() As Byte

        Dim ldesCrypto As New _
                   TripleDESCryptoServiceProvider()

        Dim lhashMD5 As New _
                  MD5CryptoServiceProvider()
        Try

            ' Convert the original text to a byte array
            ldtbInputArray = _
                 UTF8Encoding.UTF8.GetBytes(iVal)

            ' Retrieve Hasing Value
            ldbytKey = lhashMD5.ComputeHash(UTF8Encoding.ASCII.GetBytes(lscryptoKey))

            ' The 16-byte MD5 digest is used directly as a two-key Triple DES key, and DC derives
            ' the identical key the same way.
            ldesCrypto.Key = ldbytKey
            ' Must be 8 bytes, the Triple DES block size.
            ldesCrypto.IV = lbtVector

            ' Default padding rounds output up to whole 8-byte blocks: 5 input bytes give 8 cipher
            ' bytes, which Base64 encodes as 12 characters.
            iVal = Convert.ToBase64String( _
                ldesCrypto.CreateEncryptor().TransformFinalBlock( _
                ldtbInputArray, 0, ldtbInputArray.Length))

            ' Return the encrypted value
            EC = iVal

        Catch loCryEx As CryptographicException

            Throw loCryEx

        Catch loFormatEx As FormatException

            Throw loFormatEx

        Catch loEx As Exception

            Throw loEx

        Finally
            ' Put this in a secure scope
            ldesCrypto.Clear()
            lhashMD5.Clear()

            ' Cleanup
            ldesCrypto = Nothing
            lhashMD5 = Nothing

        End Try

    End Function

    Public Function DC(ByVal qString As String) As String

        Dim ldbyt() As Byte
        Dim ldesCrypto As New _
                                TripleDESCryptoServiceProvider()
        Dim lhashMD5 As New _
                                MD5CryptoServiceProvider()
        Try

            ldbyt = Convert.FromBase64String(qString)

            ldesCrypto.Key = lhashMD5.ComputeHash(UTF8Encoding.ASCII.GetBytes(lscryptoKey))
            ldesCrypto.IV = lbtVector

            DC = UTF8Encoding.UTF8.GetString(ldesCrypto.CreateDecryptor().TransformFinalBlock(ldbyt, 0, ldbyt.Length))

        Catch loEx As Exception

            ' Matches only this exact message text; other wordings take the generic branch below.
            If (loEx.Message = "Invalid length for a Base-64 char array or string.") Then

                DC = "Oeps! " & vbNewLine & vbNewLine & "Invalid Ecrypted Text"
                Exit Function
            End If

            ' Errors come back as an ordinary return value, so callers must tell them from
            ' decrypted text by content.
            DC = "Oeps!" & vbNewLine & vbNewLine & loEx.Message
            Exit Function

        Finally

            ldesCrypto.Clear()
            lhashMD5.Clear()

            ldesCrypto = Nothing
            lhashMD5 = Nothing

        End Try

    End Function

End Module
