' Encrypts and decrypts byte arrays and UTF-8 strings with AES, using one key and IV kept for the
' object's lifetime. The parameterless constructor generates a random key and IV, which callers
' can read back through Key and IV and later pass to the second constructor to decrypt. Each
' public call creates a fresh encryptor or decryptor from the stored key, IV and current mode, and
' runs the data through Transform. Because of this, a mode change affects only later calls.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

<System.Runtime.InteropServices.ComVisible(False)>
Friend Class AESEncryption

    Private m_AES As AesCryptoServiceProvider
    Private m_utf8 As UTF8Encoding
    Private m_key() As Byte
    Private m_iv() As Byte

    Sub New()
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding

        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV

    End Sub

    Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding

        ' The arrays are kept as passed, so a wrong length only shows up when CreateEncryptor or
        ' CreateDecryptor runs.
        m_key = key
        m_iv = iv
    End Sub

    ReadOnly Property IV As Byte()
        Get
            Return m_iv
        End Get
    End Property

    ReadOnly Property Key As Byte()
        Get
            Return m_key
        End Get
    End Property

    Sub UseECBChipher()
        m_AES.Mode = CipherMode.ECB
    End Sub

    ''' <summary>
    ''' CBC is also the provider's default, so this only undoes UseECBChipher.
    ''' </summary>
    Sub UseDefaultCipher()
        m_AES.Mode = CipherMode.CBC
    End Sub

    Function Encrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function

    Function Decrypt(ByVal input() As Byte) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function

    Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, m_AES.CreateEncryptor(m_key, m_iv))

        Return Convert.ToBase64String(output)

    End Function

    Function Decrypt(ByVal text As String) As String
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
        ' The text must have been produced with the same key, IV and mode, or decryption fails or
        ' yields different bytes.
        Return m_utf8.GetString(output, 0, output.Length)

    End Function

    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()

        Dim memStream As MemoryStream = New MemoryStream
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        cryptStream.Write(input, 0, input.Length)
        ' FlushFinalBlock writes the padded final block; without it the last block would be
        ' missing from memStream.
        cryptStream.FlushFinalBlock()

        memStream.Position = 0
        ' VB array bounds are inclusive, so a 32-byte stream gives result(31), which holds 32
        ' elements.
        Dim result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(result, 0, result.Length)

        memStream.Close()
        cryptStream.Close()

        Return result

        Finally
            Try
                cryptStream.Dispose()
            Finally
                CryptoTransform.Dispose()
            End Try
        End Try
    End Function
End Class
