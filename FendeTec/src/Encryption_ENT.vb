Imports System.Security.Cryptography
Imports System.IO
Imports System.Text


'''--------------------------------------------------------------------------------------
''' <class>
''' AESEncryption
'''     Enables the decryption/encryption of data using the AES block cipher methods
''' </class>
'''--------------------------------------------------------------------------------------
<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class AESEncryption
    ''' <summary>
    ''' The string overloads take UTF-8 plain text and produce or accept Base64 cipher text.
    ''' </summary>
    Private m_AES As AesCryptoServiceProvider
    Private m_utf8 As New UTF8Encoding
    Private m_key As Byte()
    Private m_iv As Byte()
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

    Sub New()
        ' A random key and IV are generated, so Key and IV must be kept to decrypt later.
        m_AES = New AesCryptoServiceProvider
        m_AES.GenerateKey()
        m_AES.GenerateIV()
        m_key = m_AES.Key
        m_iv = m_AES.IV
    End Sub

    Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_AES = New AesCryptoServiceProvider
        ' Key and IV are used as given. AES needs a 16, 24 or 32 byte key and a 16 byte IV, and
        ' this is checked only when an encryptor or decryptor is created.
        m_key = key
        m_iv = iv
    End Sub

    ''' <summary>
    ''' Uses the ECB chipper method
    ''' </summary>
    ''' <remarks>
    ''' If using relational databases method must be compatible with SQL Server!!!!!!  
    ''' </remarks>
    Sub UseECBChipher()
        ' ECB ignores the IV and encrypts each 16 byte block on its own, so equal plain blocks
        ' give equal cipher blocks.
        m_AES.Mode = CipherMode.ECB
    End Sub

    ''' <summary>
    ''' Uses the default chipper which is CBC
    ''' </summary>
    Sub UseDefaultCipher()
        m_AES.Mode = CipherMode.CBC
    End Sub

    Function Encrypt(ByVal input As Byte()) As Byte()
        ' A new transform is made for each call, so one instance can encrypt and decrypt
        ' repeatedly.
        Return Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
    End Function

    Function Decrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
    End Function

    Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, m_AES.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function

    Function Decrypt(ByVal text As String) As String
        ' Input that is not Base64 throws FormatException. A wrong key or IV usually throws
        ' CryptographicException on the padding check.
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, m_AES.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output, 0, output.Length)
    End Function

    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' create the necessary streams
        Dim memStream As MemoryStream = New MemoryStream()
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' transform the bytes as requested
        cryptStream.Write(input, 0, input.Length)
        ' This writes the final padded block; without it the trailing partial block is lost. With
        ' default PKCS7 padding, 5 input bytes give 16 bytes of output and 16 give 32.
        cryptStream.FlushFinalBlock()
        ' Read the memory stream and convert it back into byte array
        memStream.Position = 0
        ' The VB array bound is Length - 1, so the array holds exactly Length bytes.
        Dim result(memStream.Length - 1) As Byte
        memStream.Read(result, 0, result.Length)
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

End Class

''' <summary>
''' Same stream-based transform as AESEncryption, with the DES 8 byte block. With default padding, 5
''' input bytes give 8 bytes of output.
''' </summary>
Friend Class DESEncryption
    Private m_des As DESCryptoServiceProvider
    Private m_utf8 As New UTF8Encoding
    Private m_key As Byte()
    Private m_iv As Byte()

    ''' <summary>
    ''' Instanstiate an encryption decryption instance of a 64 bit DES Cryptography instance
    ''' </summary>
    ''' <param name="key">64 bit key</param>
    ''' <param name="iv">64 bit IV</param>
    Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        ' DES needs an 8 byte key and an 8 byte IV, and this is checked only when a transform is
        ' created.
        m_des = New DESCryptoServiceProvider
        m_key = key
        m_iv = iv
    End Sub

    Public Function Encrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_des.CreateEncryptor(m_key, m_iv))
    End Function

    Public Function Decrypt(ByVal input As Byte()) As Byte()
        Return Transform(input, m_des.CreateDecryptor(m_key, m_iv))
    End Function

    Public Function Encrypt(ByVal text As String) As String
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, m_des.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function

    Public Function Decrypt(ByVal text As String) As String
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, m_des.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output)
    End Function

    Private Function Transform(ByVal input() As Byte, ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' create the necessary streams
        Dim memStream As MemoryStream = New MemoryStream()
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
        Try
        ' transform the bytes as requested
        cryptStream.Write(input, 0, input.Length)
        cryptStream.FlushFinalBlock()
        ' Read the memory stream and convert it back into byte array
        memStream.Position = 0
        Dim result(memStream.Length - 1) As Byte
        memStream.Read(result, 0, result.Length)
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

End Class
