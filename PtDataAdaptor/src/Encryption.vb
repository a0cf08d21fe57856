Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Security.Cryptography.X509Certificates

Public Class Encryption
    Private Const _SALTKEY As String = "<SALT_KEY>"
    Dim TripleDes As TripleDESCryptoServiceProvider
    Public Sub New()
        TripleDes = New System.Security.Cryptography.TripleDESCryptoServiceProvider
        TripleDes.Key = TruncateHash(_SALTKEY, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub
    Public Sub New(saltkey As String)
        TripleDes = New System.Security.Cryptography.TripleDESCryptoServiceProvider
        If saltkey.Length = 0 Then
            TripleDes.Key = TruncateHash(_SALTKEY, TripleDes.KeySize \ 8)
        Else
            TripleDes.Key = TruncateHash(saltkey, TripleDes.KeySize \ 8)
        End If
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)

    End Sub

    Public Function EncryptData(ByVal plaintext As String) As String
        Dim cipherString As String
        ' Convert the plaintext string to a byte array.
        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)
        ' Create the stream.
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()
        ' Convert the encrypted stream to a printable string.
        cipherString = Convert.ToBase64String(ms.ToArray)
        Return cipherString
    End Function

    Public Function DecryptData(encryptedtext As String) As String
        Dim plaintext As String
        ' Convert the ciphertext string to a byte array.
        Dim cipherBytes() As Byte = System.Convert.FromBase64String(encryptedtext)
        ' Create the stream.
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As System.Security.Cryptography.CryptoStream = New CryptoStream(ms, _
          TripleDes.CreateDecryptor, _
          System.Security.Cryptography.CryptoStreamMode.Write)
        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(cipherBytes, 0, cipherBytes.Length)
        decStream.FlushFinalBlock()
        ' Convert the plaintext stream to a string.
        plaintext = System.Text.Encoding.Unicode.GetString(ms.ToArray())
        Return plaintext
    End Function


    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider
        ' Hash the key. 
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)
        ' Truncate or pad the hash. 
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    'Decrypts a base-64 encoded cipher text using a password.
    Public Function Decrypt(encryptedText As String, secretKey As String) As String
        Dim plainText As String = Nothing

        Using stream As New MemoryStream(Convert.FromBase64String(encryptedText))

            Dim algorithm As RijndaelManaged = getAlgorithm(secretKey)

            Using cryptoStream As New CryptoStream(stream, algorithm.CreateDecryptor, CryptoStreamMode.Read)

                Dim cipherBytes As Byte() = New Byte(CInt(stream.Length - 1)) {}
                Dim read As Integer = 0
                Dim n As Integer = cryptoStream.Read(cipherBytes, read, cipherBytes.Length - read)
                Do While n > 0
                    read += n
                    n = cryptoStream.Read(cipherBytes, read, cipherBytes.Length - read)
                Loop
                plainText = Encoding.Unicode.GetString(cipherBytes, 0, read)

            End Using
        End Using

        Return plainText

    End Function

    ' /// <summary>
    ' /// Encrypts a plain text using a password.
    ' /// </summary>
    ' /// <param name="plainText">The plain text to encrypt.</param>
    ' /// <param name="secretKey">The password or key to use for encryption.</param>
    ' /// <returns></returns>
    Public Function Encrypt(plainText As String, secretKey As String) As String
        Dim cipherText As String = Nothing

        Using stream As New MemoryStream

            Dim algorithm As RijndaelManaged = getAlgorithm(secretKey)

            Using cryptoStream As New CryptoStream(stream, algorithm.CreateEncryptor, CryptoStreamMode.Write)

                Dim plainBytes As Byte() = Encoding.Unicode.GetBytes(plainText)
                cryptoStream.Write(plainBytes, 0, plainBytes.Length)
                cryptoStream.FlushFinalBlock()
                cipherText = Convert.ToBase64String(stream.ToArray)

            End Using
        End Using

        Return cipherText
    End Function


    Private Function getAlgorithm(secretKey As String) As RijndaelManaged

        Dim salt As String = "<SALT>"

        Dim derivative As New Rfc2898DeriveBytes(secretKey, Encoding.Unicode.GetBytes(salt))

        Dim algorithm As New RijndaelManaged
        algorithm.KeySize = 256
        algorithm.IV = derivative.GetBytes(CInt(algorithm.BlockSize / 8))
        algorithm.Key = derivative.GetBytes(CInt(algorithm.KeySize / 8))
        algorithm.Padding = PaddingMode.PKCS7

        Return algorithm
    End Function

End Class
