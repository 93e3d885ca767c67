' Encrypts and decrypts strings with Rijndael in CBC mode with ISO10126 padding, carrying text as
' UTF-8 bytes and ciphertext as Base64. Both functions rebuild the same PBKDF2-derived key from
' the module's passphrase and salt, and the same fixed IV. Decrypt therefore only reverses Encrypt
' while these fields and keySize stay unchanged between the two calls.
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module modEncry


    Private passPhrase As String = "PASSPHRASE_PLACEHOLDER"        ' can be any string
    Private saltValue As String = "SALT_PLACEHOLDER"        ' can be any string
    Private passwordIterations As Integer = 2                  ' can be any number
    Private initVector As String = "IV_PLACEHOLDER16" ' must be 16 bytes
    Private keySize As Integer = 256                ' can be 192 or 128

    '================================
    ' Encrypt a string. Return an
    ' encrypted cipher Text
    '================================--
    Public Function Encrypt(plainText As String) As String
        Dim initVectorBytes As Byte()
        ' ASCII gives one byte per character, so a 16-character vector yields exactly one 128-bit
        ' Rijndael block.
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)

        Dim keyBytes As Byte()
        ' keySize is in bits, so 256 \ 8 requests 32 key bytes.
        keyBytes = password.GetBytes(keySize \ 8)

        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        ' ISO10126 fills the padding with random bytes and ends it with a length byte, so the
        ' output differs on each call and rounds up to whole 16-byte blocks. For example, 5
        ' plaintext bytes give 16 bytes (24 Base64 characters), and 16 plaintext bytes give 32.
        symmetricKey.Padding = PaddingMode.ISO10126

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream()

        Dim cryptoStream As New CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' This writes the final padded block; without it the memory stream would lack the last
        ' block.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String
        cipherText = Convert.ToBase64String(cipherTextBytes)

        Return cipherText
    End Function


    '====================================
    ' Decrypts a string. Return a decrypted
    ' clear string
    '====================================
    Public Function Decrypt(cipherText As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)

        Dim password As New Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterations)
        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(keySize \ 8)

        Dim symmetricKey As New RijndaelManaged()
        symmetricKey.Mode = CipherMode.CBC
        symmetricKey.Padding = PaddingMode.ISO10126

        Dim decryptor As ICryptoTransform
        ' The key, IV, mode and padding must match Encrypt's for the output to be the original
        ' text.
        decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream(cipherTextBytes)

        Dim cryptoStream As New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
        Dim plainTextBytes As Byte()
        ' Padding only adds bytes, so the ciphertext length always covers the plaintext length.
        ReDim plainTextBytes(cipherTextBytes.Length - 1)

        Dim decryptedByteCount As Integer
        decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
        memoryStream.Close()
        cryptoStream.Close()

        Dim plainText As String
        ' decryptedByteCount limits decoding to the bytes that Read filled, leaving the zeroed
        ' tail of the buffer out.
        plainText = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)

        Return plainText
    End Function

End Module
