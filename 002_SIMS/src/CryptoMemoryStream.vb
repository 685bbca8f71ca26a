' Encrypts a string to bytes and back with one symmetric algorithm, streaming text through a
' CryptoStream over a MemoryStream. The constructor round-trips a fixed sentence with a new DES
' provider; both functions need that same instance, since its key and IV drive both the encryptor
' and the decryptor.
Imports System.IO 'Must added this
Imports System.Security.Cryptography 'Must added this

Public Class CryptoMemoryStream
    Sub New()

        ' Create a DESCryptoServiceProvider
        ' to perform the encryption/decryption.
        Dim key As New DESCryptoServiceProvider()
        ' Encrypt text to a memory stream.
        Dim encrypted As Byte()
        encrypted = Encrypt("This is a secret.", key)

        ' Decrypt text from a memory stream.
        Dim decrypted As String
        decrypted = Decrypt(encrypted, key)

    End Sub 'New
    Function Encrypt(ByVal origText As String, _
                     ByVal key As SymmetricAlgorithm) As Byte()

        Dim mstream As New MemoryStream()
        Dim cryptoStream As New CryptoStream(mstream, _
            key.CreateEncryptor(), CryptoStreamMode.Write)
        Dim writer As New StreamWriter(cryptoStream)
        writer.WriteLine(origText)
        ' Closing the writer flushes the text and the final padded block into mstream, so ToArray
        ' must come after it.
        writer.Close()
        cryptoStream.Close()
        Dim encrypted As Byte() = mstream.ToArray()
        mstream.Close()
        Return encrypted

    End Function 'Encrypt
    Function Decrypt(ByVal encryptedText() As Byte, _
                     ByVal key As SymmetricAlgorithm) As String

        Dim mstream As New MemoryStream(encryptedText)
        Dim cryptoStream As New CryptoStream(mstream, _
            key.CreateDecryptor(), CryptoStreamMode.Read)
        Dim reader As New StreamReader(cryptoStream)
        ' ReadLine drops the newline that WriteLine added, and returns only the first line of a
        ' multi-line text.
        Dim decrypted As String = reader.ReadLine()
        reader.Close()
        cryptoStream.Close()
        mstream.Close()
        Return decrypted

    End Function 'Decrypt

End Class
