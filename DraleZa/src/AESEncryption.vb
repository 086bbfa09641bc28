' Wraps AES to encrypt and decrypt byte arrays, or UTF-8 text whose ciphertext is carried as
' Base64. The key and IV are either generated by the provider or supplied by the caller. They are
' then passed to every encryptor and decryptor the shared provider creates, so the cipher mode is
' the only provider setting that the mode methods change. Both directions funnel through
' Transform, which streams the input through the given transform and returns the finished bytes.
Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.IO

<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class AESEncryption

#Region "Initialization"
#Region "Variables"
    ''' <summary>
    ''' Shared by all calls; its Mode at the moment Encrypt or Decrypt runs decides the mode of the
    ''' transform created, so a mode switch affects every later call.
    ''' </summary>
    Private m_AES As New AesCryptoServiceProvider
    Private m_utf8 As New System.Text.UTF8Encoding
    Private m_key As Byte()
    Private m_iv As Byte()
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        ' The generated values are stored in the fields because Encrypt and Decrypt read m_key and
        ' m_iv, not the provider's own Key and IV.
        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV
    End Sub

    ''' <summary>
    ''' The supplied arrays are stored without checks; their lengths must suit AES by the time a
    ''' transform is created.
    ''' </summary>
    Public Sub New(ByVal key As Byte(), ByVal iv As Byte())
        MyBase.New()
        m_key = key
        m_iv = iv
    End Sub
#End Region

#Region "Properties"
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
#End Region

#Region "Public Method"
    ''' <summary>
    ''' Call this before the Encrypt or Decrypt it should affect; data must be decrypted in the same
    ''' mode it was encrypted in.
    ''' </summary>
    Public Sub UseECBChipher()
        m_AES.Mode = CipherMode.ECB
    End Sub

    Public Sub UseDefaultCipher()
        m_AES.Mode = CipherMode.CBC
    End Sub

#End Region

#End Region

#Region "Encryption"
    Public Overloads Function Encrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function

    Public Overloads Function Encrypt(ByVal text As String) As String
        Dim input As Byte() = m_utf8.GetBytes(text)
        Dim output As Byte() = Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function
#End Region

#Region "Decryption"
    Public Overloads Function Decrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function

    Public Overloads Function Decrypt(ByVal text As String) As String
        Dim input As Byte() = Convert.FromBase64String(text)
        Dim output As Byte() = Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output, 0, output.Length)
    End Function
#End Region

#Region "Transform"
    ''' <summary>
    ''' Example: with the provider's default PKCS7 padding, a 5-byte input encrypts to one 16-byte
    ''' block, which the string overload returns as 24 Base64 characters.
    ''' </summary>
    Private Function Transform(ByVal input As Byte(), ByVal CryptoTransform As ICryptoTransform) As Byte()

        ' create the nccessary straems
        Dim memStream As MemoryStream = New MemoryStream
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' transfor the bytes as requried
        cryptStream.Write(input, 0, input.Length)
        ' Without this the padded last block would not reach the memory stream.
        cryptStream.FlushFinalBlock()
        'Read the memoryinto a byte array
        memStream.Position = 0
        ' An upper bound of Length - 1 makes the array exactly Length bytes long.
        Dim result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(result, 0, result.Length)
        ' Close both stream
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

#End Region

End Class
