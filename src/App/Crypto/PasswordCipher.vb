Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Web.Security
Namespace App.Crypto
''' <summary>
''' Turns strings into printable ciphertext and back, using two separate schemes. The constructor
''' sets up a Triple DES provider in td, with a key from TruncateHash, and Encrypt and Decrypt reuse
''' it for UTF-16 text and Base64 output. EncryptToHex and DecryptFromHex ignore td: each call
''' builds a new single DES provider from its key argument, and works on system code page text and
''' uppercase hex output. Text must be decrypted by the partner of the method that encrypted it.
''' </summary>
Friend Class PasswordCipher

    ''' <summary>
    ''' This provider is set once in the constructor, so Encrypt and Decrypt on one instance always
    ''' use the same key and IV.
    ''' </summary>
    Private td As TripleDES

    '密钥可以是任意字符串
    Public Sub New(ByVal key As String)
        'Initialize the crypto provider.
        td = New TripleDESCryptoServiceProvider
        ' KeySize is in bits: the default 192 gives 24 bytes, so the 20-byte SHA-1 result is
        ' padded with four zero bytes.
        td.Key = TruncateHash(key, td.KeySize \ 8)
        ' The IV comes from a fixed input, not from key, so every instance gets the same IV: the
        ' first 8 hash bytes, since BlockSize is 64.
        td.IV = TruncateHash("", td.BlockSize \ 8)

    End Sub

    'Returns the encrypted string.
    Public Function Encrypt(ByVal plaintext As String) As String

        'Convert the plaintext string to a byte array.
        Dim plaintextBytes() As Byte
        ' UTF-16 gives two bytes per character: "abc" is 6 bytes, padded to one 8-byte block,
        ' which Base64 shows as 12 characters.
        plaintextBytes = Encoding.Unicode.GetBytes(plaintext)

        Dim ms As MemoryStream = New MemoryStream

        Dim encStream As CryptoStream = New CryptoStream(ms, _
            td.CreateEncryptor, CryptoStreamMode.Write)
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' This writes the final padded block, without which ms would hold no ciphertext for short
        ' input.
        encStream.FlushFinalBlock()

        'Convert the encrypted stream to a printable string.
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    'Returns the decrypted string.
    Public Function Decrypt(ByVal encryptedtext As String) As String

        'Convert the encrypted text string to a byte array.
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

        Dim ms As MemoryStream = New MemoryStream

        Dim decStream As CryptoStream = New CryptoStream(ms, _
            td.CreateDecryptor, CryptoStreamMode.Write)
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)

        decStream.FlushFinalBlock()

        'Convert the plaintext stream to a string.
        Return Encoding.Unicode.GetString(ms.ToArray)

    End Function

    Public Function EncryptToHex(ByVal source As String, ByVal key As String) As String
        Dim result As New StringBuilder
        Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes(source)
        Dim des As New DESCryptoServiceProvider()
        ' The key is the first 8 characters of the uppercase MD5 hex string of key, read as ASCII,
        ' which gives the 8 bytes DES needs; the IV is those same bytes.
        des.Key = ASCIIEncoding.ASCII.GetBytes(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(key, "md5").Substring(0, 8))
        des.IV = ASCIIEncoding.ASCII.GetBytes(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(key, "md5").Substring(0, 8))
        Dim csOut As CryptoStream
        Dim msData As New MemoryStream
        csOut = New CryptoStream(msData, des.CreateEncryptor, CryptoStreamMode.Write)
        csOut.Write(buffer, 0, buffer.Length)
        csOut.FlushFinalBlock()

        Dim cipherData() As Byte = msData.ToArray
        For Each b As Byte In cipherData
            ' Each byte becomes two uppercase hex digits, so 8 cipher bytes give 16 characters.
            result.AppendFormat("{0:X2}", b)
        Next
        Return result.ToString
    End Function

    Public Function DecryptFromHex(ByVal source As String, ByVal key As String) As String
        ' A 16-character source gives 16 / 2 - 1 = 7, so 8 bytes, each filled from one two-digit
        ' hex pair.
        Dim cipherByte((CType(source.Length / 2 - 1, Integer))) As Byte
        Dim i As Integer = 0
        Dim k As Integer
        For k = 0 To CType(source.Length / 2 - 1, Integer)
            cipherByte(k) = Convert.ToInt32(source.Substring(i, 2), 16)
            i = i + 2
        Next

        Dim des As New DESCryptoServiceProvider
        des.Key = ASCIIEncoding.ASCII.GetBytes(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(key, "MD5").Substring(0, 8))
        des.IV = ASCIIEncoding.ASCII.GetBytes(System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(key, "MD5").Substring(0, 8))
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(cipherByte, 0, cipherByte.Length)
        cs.FlushFinalBlock()
        Return System.Text.Encoding.Default.GetString(ms.ToArray)

    End Function

    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()

        Dim sha1 As New SHA1CryptoServiceProvider

        'Hash the key.  
        Dim keyBytes() As Byte = Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        '將hash後的資料填入一個index比他大1的array.
        ReDim Preserve hash(length - 1)

        Return hash
    End Function

End Class
End Namespace
