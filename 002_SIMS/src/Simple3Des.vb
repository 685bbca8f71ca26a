Imports System.Security.Cryptography
Imports System.Text

''' <summary>TripleDES under a key hashed from a pass phrase; decrypts Base64 text (About's licence file).</summary>
Public NotInheritable Class Simple3Des
    Private TripleDes As New TripleDESCryptoServiceProvider

    Public Sub New(ByVal key As String)
        ' SHA1 yields 20 bytes. With the default 192-bit key size the array grows to 24 bytes, and
        ' ReDim Preserve fills the last four with zeros.
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        ' The IV does not depend on the pass phrase, so it is the same for every instance. The
        ' 64-bit block size cuts the hash to 8 bytes.
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim hash As Byte() = New SHA1CryptoServiceProvider().ComputeHash(Encoding.Unicode.GetBytes(key))
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    Public Function DecryptData(ByVal encryptedtext As String) As String
        Dim encryptedBytes As Byte() = Convert.FromBase64String(encryptedtext)
        ' Decrypted bytes are read as UTF-16. Text that is not valid Base64 throws a
        ' FormatException before any decryption.
        Return Encoding.Unicode.GetString(TripleDes.CreateDecryptor().TransformFinalBlock(encryptedBytes, 0, encryptedBytes.Length))
    End Function
End Class
