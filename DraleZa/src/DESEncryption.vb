' Follows the same design as the AES wrapper but uses DES, which works on 8-byte blocks. The
' caller-supplied key and IV feed a new encryptor or decryptor on each call, text goes in as UTF-8
' and comes out as Base64, and Transform does the streaming. No mode can be changed here, so the
' provider's default mode applies.
Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.IO


Public Class DESEncryption
    Private m_des As New DESCryptoServiceProvider
    Private m_utf8 As New System.Text.UTF8Encoding
    Private m_key As Byte()
    Private m_iv As Byte()

    ''' <summary>
    ''' Key and IV are not validated here; a wrong length only fails when CreateEncryptor or
    ''' CreateDecryptor is called.
    ''' </summary>
    Sub New(ByVal key As Byte(), ByVal iv As Byte())
        m_key = key
        m_iv = iv
    End Sub

#Region "Encryption"
    Public Overloads Function Encrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_des.CreateEncryptor(m_key, m_iv))
    End Function

    Public Overloads Function Encrypt(ByVal text As String) As String
        Dim input As Byte() = m_utf8.GetBytes(text)
        Dim output As Byte() = Transform(input, m_des.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function


#End Region

#Region "Decryption"
    Public Overloads Function Decrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_des.CreateDecryptor(m_key, m_iv))
    End Function

    ''' <summary>
    ''' Input must be Base64 produced by Encrypt(String) with the same key and IV; otherwise
    ''' FromBase64String or the final padding check throws.
    ''' </summary>
    Public Overloads Function Decrypt(ByVal text As String) As String
        Dim input As Byte() = Convert.FromBase64String(text)
        Dim output As Byte() = Transform(input, m_des.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output)
    End Function


#End Region

#Region "Transform"

    Private Function Transform(ByVal input As Byte(), ByVal CryptoTransform As ICryptoTransform) As Byte()

        ' create the necessary streams
        Dim memStream As MemoryStream = New MemoryStream()
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' transform the bytes as requested
        cryptStream.Write(input, 0, input.Length)
        cryptStream.FlushFinalBlock()
        'Read the memory stream and convert it back into byte array
        memStream.Position = 0
        ' Example: a 5-byte input pads to 8 bytes, so Length is 8 and the upper bound 7 gives an
        ' 8-element array.
        Dim result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(result, 0, CInt(result.Length))
        ' close and release the streams
        memStream.Close()
        cryptStream.Close()

        ' hand back the encrypted buffer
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
