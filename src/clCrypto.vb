Imports System
Imports System.Security.Cryptography
Imports System.Text

Public Class clCrypto

    Dim AesIV As String = "YOUR_AES_IV_16B!"
    Dim AesKey As String = "YOUR_AES_KEY_16!"

    ''' <summary>
    ''' Encrypts text by taking its UTF-16 (Encoding.Unicode) bytes, running them through AES in CBC
    ''' mode with PKCS7 padding under the fixed key and IV, and returning Base64; Decrypt undoes
    ''' each step, so both methods must keep the same key, IV, mode, padding and text encoding.
    ''' </summary>
    Public Shared Function Encrypt(ByVal text As String) As String

        Dim AesIV As String = "YOUR_AES_IV_16B!"
        Dim AesKey As String = "YOUR_AES_KEY_16!"

        Dim AesProvider As AesCryptoServiceProvider = New AesCryptoServiceProvider()
        AesProvider.BlockSize = 128
        AesProvider.KeySize = 128
        ' The UTF-8 bytes of the IV must form exactly one 16-byte block and those of the key a
        ' legal AES key length, or these setters throw.
        AesProvider.IV = Encoding.UTF8.GetBytes(AesIV)
        AesProvider.Key = Encoding.UTF8.GetBytes(AesKey)
        AesProvider.Mode = CipherMode.CBC
        AesProvider.Padding = PaddingMode.PKCS7

        Dim result As String

        ' PKCS7 always adds padding, so 10 characters (20 bytes) become 32 cipher bytes and 44
        ' Base64 characters.
        Dim bytePass As Byte() = Encoding.Unicode.GetBytes(text)


        Using encryptor As ICryptoTransform = AesProvider.CreateEncryptor()
            Dim bCrypt As Byte() = encryptor.TransformFinalBlock(bytePass, 0, bytePass.Length)
            result = Convert.ToBase64String(bCrypt)
        End Using

        Return result

    End Function


    ''' <summary>
    ''' Throws instead of returning a marker string: FromBase64String rejects text that is not
    ''' Base64, and TransformFinalBlock rejects input whose length is not a multiple of 16 or whose
    ''' padding does not check out.
    ''' </summary>
    Public Shared Function Decrypt(ByVal text As String) As String

        Dim AesIV As String = "YOUR_AES_IV_16B!"
        Dim AesKey As String = "YOUR_AES_KEY_16!"

        Dim AesProvider As AesCryptoServiceProvider = New AesCryptoServiceProvider()
        AesProvider.BlockSize = 128
        AesProvider.KeySize = 128
        AesProvider.IV = Encoding.UTF8.GetBytes(AesIV)
        AesProvider.Key = Encoding.UTF8.GetBytes(AesKey)
        AesProvider.Mode = CipherMode.CBC
        AesProvider.Padding = PaddingMode.PKCS7

        Dim result As String

        Dim btext As Byte() = Convert.FromBase64String(text)

        Using decryptor As ICryptoTransform = AesProvider.CreateDecryptor()
            Dim bCrypt As Byte() = decryptor.TransformFinalBlock(btext, 0, btext.Length)
            ' Decoding as UTF-16 mirrors the Encoding.Unicode step in Encrypt.
            result = Encoding.Unicode.GetString(bCrypt)
        End Using

        Return result

    End Function

End Class
