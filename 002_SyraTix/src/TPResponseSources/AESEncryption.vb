Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Namespace TPResponseSources
    ''' <summary>
    ''' Class to encrypt/decrypt information at runtime during certain parts of the hardware sequence.  
    ''' Note: Rijndael was the algorithm name before it was accepted by the U.S. Government as the AES standard.  Rijndael is a design name, not an algorithm name, but is commonly used to describe this algorithm independent of which coefficient values are used.
    ''' </summary>
    <ComVisible(False)> _
    Class AESEncryption
        ''' <summary>
        ''' This one instance holds the cipher mode; the key and IV are passed in on each call.
        ''' </summary>
        Private m_AES As RijndaelManaged
        Private m_utf8 As UTF8Encoding

        ''' <summary>
        ''' Key and IV return these same arrays rather than copies, so changing a returned array
        ''' changes later results.
        ''' </summary>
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


        Public Sub New()
            Me.m_AES = New RijndaelManaged
            Me.m_utf8 = New UTF8Encoding

            ' RijndaelManaged picks a random key and IV here. A caller must read Key and IV to
            ' decrypt anywhere else.
            Me.m_AES.GenerateKey()
            Me.m_AES.GenerateIV()

            Me.m_key = Me.m_AES.Key
            Me.m_iv = Me.m_AES.IV
        End Sub

        Public Sub New(ByVal key As Byte(), ByVal iv As Byte())
            Me.m_AES = New RijndaelManaged
            Me.m_utf8 = New UTF8Encoding

            ' The arrays are stored as given without checks. A bad length only fails later, in
            ' CreateEncryptor or CreateDecryptor.
            Me.m_key = key
            Me.m_iv = iv

        End Sub

        ''' <summary>
        ''' UseECBChipher() changes the Cipher to Electronic Code  Book from Cipher Block Chaining, mainly for backwards compatibility.  
        ''' It only needs to be called once.
        ''' </summary>
        Public Sub UseECBChipher()
            ' ECB ignores the IV. The mode stays in force for every later call on this instance
            ' until it is changed again.
            Me.m_AES.Mode = System.Security.Cryptography.CipherMode.ECB
        End Sub

        ''' <summary>
        ''' UseDefaultChipher() changes the Cipher back to Cipher Block Chaining from Electronic Code  Book.  
        ''' It only needs to be called once.
        ''' </summary>
        Public Sub UseDefaultCipher()
            Me.m_AES.Mode = System.Security.Cryptography.CipherMode.CBC
        End Sub


        Public Function Encrypt(ByVal input As Byte()) As Byte()
            ' A new transform for each call means no chaining state carries over between calls.
            Return Me.Transform(input, Me.m_AES.CreateEncryptor(Me.m_key, Me.m_iv))
        End Function

        Public Function Decrypt(ByVal input As Byte()) As Byte()
            Return Me.Transform(input, Me.m_AES.CreateDecryptor(Me.m_key, Me.m_iv))
        End Function


        Public Function Encrypt(ByVal text As String) As String
            Dim input As Byte() = Me.m_utf8.GetBytes(text)
            Dim output As Byte() = Me.Transform(input, Me.m_AES.CreateEncryptor(Me.m_key, Me.m_iv))
            ' The Base64 output lets the ciphertext travel as text. Decrypt(String) expects
            ' exactly this form.
            Return Convert.ToBase64String(output)
        End Function

        Public Function Decrypt(ByVal text As String) As String
            Dim input As Byte() = Convert.FromBase64String(text)
            Dim output As Byte() = Me.Transform(input, Me.m_AES.CreateDecryptor(Me.m_key, Me.m_iv))
            ' With the wrong key or mode, padding removal usually throws CryptographicException
            ' before this line is reached.
            Return Me.m_utf8.GetString(output, 0, output.Length)
        End Function

        Private Function Transform(ByVal input As Byte(), ByVal CryptoTransform As ICryptoTransform) As Byte()
            ' create the necessary streams
            Dim memStream As MemoryStream = New MemoryStream
            Dim cryptStream As CryptoStream = New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)
            Dim output As Byte()

            cryptStream.Write(input, 0, input.Length)

            ' This writes the final padded block. Without it the last block would be missing from
            ' memStream.
            cryptStream.FlushFinalBlock()

            memStream.Position = 0
            ' A VB array bound is the last index, so 32 bytes of output needs New Byte(31).
            output = New [Byte](memStream.Length - 1) {}
            memStream.Read(output, 0, output.Length)


            ' close and release the streams
            memStream.Close()
            cryptStream.Close()

            ' hand back the encrypted buffer
            Return output
        End Function

    End Class
End Namespace
