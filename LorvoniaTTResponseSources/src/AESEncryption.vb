' Encrypts and decrypts byte arrays with AES, and UTF-8 strings carried as Base64 text, using one
' key and IV fixed when the object is built. The parameterless constructor has the provider
' generate a random key and IV. The Key and IV properties expose them so another instance can be
' built to match through the second constructor. Every Encrypt and Decrypt overload creates a new
' transform from those values and hands it to Transform. The cipher mode used is whatever
' UseECBChipher or UseDefaultCipher last set on the provider.
Option Explicit On
Option Strict On
Imports System
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography


<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class AESEncryption
    Dim m_AES As AesCryptoServiceProvider
    Dim m_utf8 As UTF8Encoding


    Private m_key() As Byte
    Public ReadOnly Property IV() As Byte()
        Get
            Return m_iv
        End Get
    End Property


    Private m_iv() As Byte
    Public ReadOnly Property Key() As Byte()
        Get
            Return m_key
        End Get
    End Property

    Public Sub New()
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding      'AES Encryption formatting
        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV
    End Sub

    Public Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_AES = New AesCryptoServiceProvider
        m_utf8 = New UTF8Encoding      'AES Encryption formatting
        m_key = key
        m_iv = iv
    End Sub

    ''' <summary>
    ''' Affects every later Encrypt or Decrypt, since each builds its transform from the provider's
    ''' current Mode; both sides must use the same mode.
    ''' </summary>
    Public Sub UseECBChipher()
        m_AES.Mode = System.Security.Cryptography.CipherMode.ECB
    End Sub

    Public Sub UseDefaultCipher()
        m_AES.Mode = CipherMode.CBC
    End Sub


    Public Function Encrypt(ByVal input() As Byte) As Byte()
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function

    Public Function Decrypt(ByVal input() As Byte) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function

    Public Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
        Dim b64 As String = Convert.ToBase64String(output)

        Return b64
    End Function

    Public Function Decrypt(ByVal text As String) As String
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, m_AES.CreateDecryptor(m_key, m_iv))

        Return m_utf8.GetString(output, 0, output.Length)
    End Function

    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()

        Dim memStream As New MemoryStream
        Dim cryptStream As New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try

        cryptStream.Write(input, 0, input.Length)
        ' FlushFinalBlock writes the last, padded block into memStream; without it the output
        ' would lack its final block.
        cryptStream.FlushFinalBlock()
        memStream.Position = 0
        Dim result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(result, 0, result.Length)

        memStream.Close()
        cryptStream.Close()

        Return result
        Finally
            ' The nested Try disposes the transform even if disposing the stream throws.
            Try
                cryptStream.Dispose()
            Finally
                CryptoTransform.Dispose()
            End Try
        End Try
    End Function
End Class
