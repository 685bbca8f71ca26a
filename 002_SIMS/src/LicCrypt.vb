Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Symmetric encryption of short texts (passwords in the settings file, connection strings, online
''' credentials): TripleDES under a key made from the caller's key, written as Base64.
''' </summary>
Public Class LicCrypt

    Private Shared Function MakeProvider(ByVal key As String) As TripleDESCryptoServiceProvider
        Dim tdes As New TripleDESCryptoServiceProvider()
        Using md5 As New MD5CryptoServiceProvider()
            tdes.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(key))
        End Using
        tdes.IV = New Byte(7) {}
        tdes.Mode = CipherMode.CBC
        tdes.Padding = PaddingMode.PKCS7
        Return tdes
    End Function

    Public Shared Function Encrypt(ByVal plainText As String, ByVal key As String) As String
        Dim data As Byte() = Encoding.UTF8.GetBytes(If(plainText, ""))
        Using tdes = MakeProvider(key)
            Return Convert.ToBase64String(tdes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    ''' <summary>Returns "" for anything that is not a text encrypted under this key.</summary>
    Public Shared Function Decrypt(ByVal cipherText As String, ByVal key As String) As String
        Try
            Dim data As Byte() = Convert.FromBase64String(cipherText)
            Using tdes = MakeProvider(key)
                Return Encoding.UTF8.GetString(tdes.CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Licence texts. The licence key is not in the repository (the code names it only by its
    ''' placeholder), so no licence made elsewhere decrypts here and every text gives "".
    ''' </summary>
    Public Class HardCrypt
        Private Const LicenceKey As String = "<LICENSE_KEY>"

        Public Shared Function Decrypt(ByVal licence As String) As String
            Return LicCrypt.Decrypt(licence, LicenceKey)
        End Function
    End Class

End Class
