Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

''' <summary>
''' Decrypts the DES-encrypted topic text and ids of the built-in standards data files, and
''' encrypts the WebCT service-account login. The text is Base64 of the encrypted UTF-8 bytes, the
''' same string handling as AESEncryption.
''' </summary>
Public Class DESEncryption
    Private m_DES As DESCryptoServiceProvider
    Private m_utf8 As UTF8Encoding

    Private m_key As Byte()
    Private m_iv As Byte()

    Public Sub New(ByVal key As Byte(), ByVal iv As Byte())
        Me.m_DES = New DESCryptoServiceProvider
        Me.m_utf8 = New UTF8Encoding

        Me.m_key = key
        Me.m_iv = iv
    End Sub

    Public Function Decrypt(ByVal text As String) As String
        Dim input As Byte() = Convert.FromBase64String(text)
        Dim output As Byte() = Me.Transform(input, Me.m_DES.CreateDecryptor(Me.m_key, Me.m_iv))
        Return Me.m_utf8.GetString(output, 0, output.Length)
    End Function

    Public Function Encrypt(ByVal text As String) As String
        Dim input As Byte() = Me.m_utf8.GetBytes(text)
        Return Convert.ToBase64String(Me.Transform(input, Me.m_DES.CreateEncryptor(Me.m_key, Me.m_iv)))
    End Function

    Private Function Transform(ByVal input As Byte(), ByVal CryptoTransform As ICryptoTransform) As Byte()
        ' create the necessary streams
        Dim memStream As MemoryStream = New MemoryStream
        Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)

        cryptStream.Write(input, 0, input.Length)
        cryptStream.FlushFinalBlock()

        Dim output As Byte() = memStream.ToArray()

        ' close and release the streams
        cryptStream.Close()
        memStream.Close()

        Return output
    End Function

End Class
