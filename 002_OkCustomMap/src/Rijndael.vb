Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Rijndael (AES, CBC mode) decryption of Base64 text. The key is derived from the pass phrase
''' (PBKDF2, the init vector's bytes as salt); the init vector must be 16 ASCII characters.
''' </summary>
Friend Class Rijndael

    Private mKey() As Byte
    Private mInitVector() As Byte

    Public Sub New(ByVal passPhrase As String, ByVal initVector As String)
        mInitVector = Encoding.ASCII.GetBytes(initVector)
        Using lDerive As New Rfc2898DeriveBytes(passPhrase, mInitVector, 1000)
            mKey = lDerive.GetBytes(32)
        End Using
    End Sub

    ''' <summary>
    ''' Throws when the text is not Base64 or was not encrypted with this key.
    ''' </summary>
    Public Function Decrypt(ByVal cipherText As String) As String
        Dim lCipher() As Byte = Convert.FromBase64String(cipherText)
        Using lAes As New RijndaelManaged With {.Mode = CipherMode.CBC, .Padding = PaddingMode.PKCS7}
            Using lDecryptor As ICryptoTransform = lAes.CreateDecryptor(mKey, mInitVector)
                Return Encoding.UTF8.GetString(lDecryptor.TransformFinalBlock(lCipher, 0, lCipher.Length))
            End Using
        End Using
    End Function

End Class
