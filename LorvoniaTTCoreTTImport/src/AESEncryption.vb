' Encrypts and decrypts byte arrays with one AES provider, and does the same for strings sent as
' UTF-8 text in Base64. The key and IV are held for the object's life. Each call builds a new
' encryptor or decryptor from the stored key and IV and passes it to Transform, which runs the
' bytes through a CryptoStream into memory. The mode setters change the provider's mode, so they
' affect only later calls.
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class AESEncryption
    Private m_AES As New AesCryptoServiceProvider
    Private m_utf8 As New UTF8Encoding
    Private m_key As Byte()
    Private m_iv As Byte()

    Public ReadOnly Property IV() As Byte()
        Get
            Return m_iv
        End Get
    End Property

    Public ReadOnly Property Key() As Byte()
        Get
            Return m_key
        End Get
    End Property

    ''' <summary>
    ''' Generates a random key and IV on the provider and keeps them, so a caller must read Key and
    ''' IV to decrypt later with another instance.
    ''' </summary>
    Public Sub New()
        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV
    End Sub

    ''' <summary>
    ''' The supplied key and IV take effect because each transform passes m_key and m_iv explicitly
    ''' rather than using the provider's own.
    ''' </summary>
    Public Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_key = key
        m_iv = iv
    End Sub

    Public Sub UseECBChipher()
        Me.m_AES.Mode = CipherMode.ECB
    End Sub

    Public Sub UseDefaultCipher()
        Me.m_AES.Mode = CipherMode.CBC
    End Sub

    Public Function Encrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function

    Public Function Decrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function

    Public Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function

    ''' <summary>
    ''' Expects Base64 as produced by Encrypt(String); text that is not Base64 makes
    ''' Convert.FromBase64String throw before any decryption.
    ''' </summary>
    Public Function Decrypt(ByVal text As String) As String
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output, 0, output.Length)
    End Function

    Private Function Transform(ByVal input() As Byte, _
    ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' create the necessary streams
        Dim memStream As New MemoryStream
        Dim cryptStream As New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' transform the bytes as requested
        cryptStream.Write(input, 0, input.Length)
        ' FlushFinalBlock pads and writes the last partial block; without it the output would lack
        ' its final block.
        cryptStream.FlushFinalBlock()
        ' Read the memory stream and convert it back into byte array
        memStream.Position = 0
        ' The array is sized from the stream length, e.g. 16 output bytes give result(15), with
        ' indexes 0 to 15.
        Dim result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(result, 0, result.Length)
        ' close and release the streams
        memStream.Close()
        cryptStream.Close()
        ' hand back the transformed buffer
        Return result
        Finally
            ' Disposal runs even when the transform throws, and the inner Finally still disposes
            ' the transform if disposing the stream fails.
            Try
                cryptStream.Dispose()
            Finally
                CryptoTransform.Dispose()
            End Try
        End Try
    End Function
End Class
