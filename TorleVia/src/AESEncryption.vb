Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Wraps AES with a key and IV fixed for the instance. The string overloads use UTF-8 text and
''' Base64 ciphertext.
''' </summary>
<ComVisible(False)> _
Friend Class AESEncryption

    Private m_AES As AesCryptoServiceProvider
    Private m_utf8 As UTF8Encoding
    Private m_key() As Byte
    Private m_iv() As Byte

    ReadOnly Property IV() As Byte()
        Get
            Return m_iv
        End Get
    End Property

    ReadOnly Property Key() As Byte()
        Get
            Return m_key
        End Get
    End Property
    ''' <summary>
    ''' Creates a random key and IV. Callers must keep Key and IV, or the data cannot be decrypted
    ''' later.
    ''' </summary>
    Public Sub New()
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding
        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV
    End Sub
    ''' <summary>
    ''' The arrays are kept by reference. An invalid key length (not 16, 24 or 32 bytes) makes the
    ''' encrypt and decrypt calls throw.
    ''' </summary>
    Public Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding
        m_key = key
        m_iv = iv
    End Sub

    ''' <summary>
    ''' ECB ignores the IV. Encryption and decryption must use the same mode, and CBC is the
    ''' provider's default.
    ''' </summary>
    Public Sub UseECBChipher()
        m_AES.Mode = System.Security.Cryptography.CipherMode.ECB
    End Sub
    Public Sub UseDefaultCipher()
        m_AES.Mode = System.Security.Cryptography.CipherMode.CBC
    End Sub
    Public Function Encrypt(ByVal input() As Byte) As Byte()
        ' A new transform is created on every call, so one instance can encrypt repeatedly.
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function
    Public Function Decrypt(ByVal input() As Byte) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function
    Public Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Me.Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function

    Public Function Decrypt(ByVal text As String) As String
        ' Input that is not valid Base64 throws FormatException here.
        Dim Input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Me.Transform(Input, m_AES.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output, 0, output.Length)
    End Function

    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As System.Security.Cryptography.ICryptoTransform) As Byte()
        ' write the required bytes into this temporary stream 
        Dim memStream As MemoryStream = New MemoryStream
        ' Set up stream to performe the encryption
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' perform the encryption and flush the store to the memory stream
        cryptStream.Write(input, 0, input.Length)
        ' With the default PKCS7 padding, 5 plaintext bytes become 16 ciphertext bytes and 16
        ' become 32. When decrypting, a wrong key or mode usually throws at this point.
        cryptStream.FlushFinalBlock()
        ' Reset the stream pointer to the begining for the read operation
        memStream.Position = 0
        ' Set up the an array to hold the encrypted data
        Dim result(CInt(memStream.Length - 1)) As Byte
        ' Read in all the bytes 
        memStream.Read(result, 0, result.Length)
        ' Close and release the streams
        memStream.Close()
        ' Decrypting to empty output produces result(-1), which is a zero-length array.
        cryptStream.Close()
        ' Resturn the encrypted data array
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
