Imports System.Security.Cryptography
Imports System.Text

Namespace CoUtility
    ''' <summary>
    ''' Reversible encryption of short texts such as passwords: AES-256 (CBC) with a key made from
    ''' the Web.config appSettings value "EncryptionKey"; the text form is Base64 of the random IV
    ''' followed by the cipher text.
    ''' </summary>
    Public Class Security

        Public Function Encrypt(ByVal sPlain As String) As String
            Using oAes As Aes = NewAes()
                oAes.GenerateIV()
                Using oEncryptor = oAes.CreateEncryptor()
                    Dim bPlain() As Byte = Encoding.UTF8.GetBytes(If(sPlain, ""))
                    Dim bCipher() As Byte = oEncryptor.TransformFinalBlock(bPlain, 0, bPlain.Length)
                    Dim bAll(oAes.IV.Length + bCipher.Length - 1) As Byte
                    Buffer.BlockCopy(oAes.IV, 0, bAll, 0, oAes.IV.Length)
                    Buffer.BlockCopy(bCipher, 0, bAll, oAes.IV.Length, bCipher.Length)
                    Return Convert.ToBase64String(bAll)
                End Using
            End Using
        End Function

        ''' <summary>The text that Encrypt turned into sCipher; throws CryptographicException or FormatException for anything else.</summary>
        Public Function Decrypt(ByVal sCipher As String) As String
            Dim bAll() As Byte = Convert.FromBase64String(If(sCipher, ""))
            Using oAes As Aes = NewAes()
                Dim iIVLength As Integer = oAes.BlockSize \ 8
                If bAll.Length <= iIVLength Then Throw New CryptographicException("The text is not an encrypted value.")
                Dim bIV(iIVLength - 1) As Byte
                Buffer.BlockCopy(bAll, 0, bIV, 0, iIVLength)
                oAes.IV = bIV
                Using oDecryptor = oAes.CreateDecryptor()
                    Dim bPlain() As Byte = oDecryptor.TransformFinalBlock(bAll, iIVLength, bAll.Length - iIVLength)
                    Return Encoding.UTF8.GetString(bPlain)
                End Using
            End Using
        End Function

        Private Shared Function NewAes() As Aes
            Dim sKey As String = System.Configuration.ConfigurationManager.AppSettings("EncryptionKey")
            If String.IsNullOrEmpty(sKey) Then Throw New InvalidOperationException("The appSettings value EncryptionKey is not set.")
            Dim oAes As Aes = Aes.Create()
            oAes.Mode = CipherMode.CBC
            oAes.Padding = PaddingMode.PKCS7
            Using oSha = SHA256.Create()
                oAes.Key = oSha.ComputeHash(Encoding.UTF8.GetBytes(sKey))
            End Using
            Return oAes
        End Function
    End Class
End Namespace
