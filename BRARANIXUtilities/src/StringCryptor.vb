#Region "Importing"
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
#End Region

Public Class StringCryptor
    ''' <summary>
    ''' The one UTF-8 encoder turns the key and vector text into bytes, encodes the plain text in
    ''' Encrypt and decodes the result in Decrypt.
    ''' </summary>
    Private m_Utf8Encoder As New Utf8Encoding
    ' Until Key and InitialisationVector are set, each instance uses a random key and vector of
    ' its own.
    Private m_Key() As Byte = TripleDES.Create().Key
    Private m_IV() As Byte = TripleDES.Create().IV

    Public WriteOnly Property Key As String
        Set(Value As String)
            'Adjust Key to 24 in length
            Dim newKey As String = Value & "123456789012345678901234"
            ' The text is padded with the digit run and cut to 24 characters, the size of a
            ' three-key TripleDES key, so "abc" becomes "abc123456789012345678901" and any
            ' characters past the 24th are ignored.
            newKey = newKey.Substring(0, 24)

            m_Key = m_Utf8Encoder.GetBytes(newKey)
            ' A character outside ASCII takes more than one byte, so the key is cut back to 24 bytes.
            ReDim Preserve m_Key(23)
        End Set
    End Property

    Public WriteOnly Property InitialisationVector As String
        Set(Value As String)
            'Adjust IV to 8 in length
            Dim newIV As String = Value & "12345678"
            ' This is padded and cut to 8 characters, one TripleDES block, so "xy" becomes
            ' "xy123456".
            newIV = newIV.Substring(0, 8)

            m_IV = m_Utf8Encoder.GetBytes(newIV)
            ReDim Preserve m_IV(7)
        End Set
    End Property

    ''' <summary>
    ''' The UTF-8 bytes are encrypted with the provider's default CBC mode and PKCS7 padding, and
    ''' the cipher bytes are returned as text through ByteArray2HexString.
    ''' </summary>
    Public Function Encrypt(Text As String) As String
        Dim inputBuffer() As Byte = m_Utf8Encoder.GetBytes(Text)
        Dim returnstring As String
        Dim DES As New TripleDESCryptoServiceProvider

        Dim desencrypt As ICryptoTransform = DES.CreateEncryptor(m_Key, m_IV)
        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, desencrypt, CryptoStreamMode.Write)
        cs.Write(inputBuffer, 0, inputBuffer.Length)
        ' FlushFinalBlock writes the padded last block, so the cipher is a whole number of 8-byte
        ' blocks: 5 bytes of text give 8, and 8 bytes give 16.
        cs.FlushFinalBlock()
        ms.Position = 0

        Dim outputBuffer(ms.Length - 1) As Byte
        ms.Read(outputBuffer, 0, ms.Length)
        cs.Close()
        Dim t As New BitAndByteFunctions
        returnstring = t.ByteArray2HexString(outputBuffer, BitAndByteFunctions.EndianEnum.Big)
        Return returnstring
    End Function

    ''' <summary>
    ''' This reverses Encrypt, so it only gives back the text when the same Key and
    ''' InitialisationVector strings are set.
    ''' </summary>
    Public Function Decrypt(EncryptedText As String) As String
        Dim t As New BitAndByteFunctions
        Dim ieinputbuffer() As Byte = t.HexString2ByteArray(EncryptedText)

        Dim DES As New TripleDESCryptoServiceProvider
        Dim desdecrypt As ICryptoTransform = DES.CreateDecryptor(m_Key, m_IV)

        Dim ms As New MemoryStream
        Dim cs As New CryptoStream(ms, desdecrypt, CryptoStreamMode.Write)
        cs.Write(ieinputbuffer, 0, ieinputbuffer.Length)
        cs.FlushFinalBlock()
        ms.Position = 0
        Dim ieoutputBuffer(ms.Length - 1) As Byte
        ms.Read(ieoutputBuffer, 0, ms.Length)
        cs.Close()
        Dim returnstring As String = m_Utf8Encoder.GetString(ieoutputBuffer)

        Return returnstring
    End Function

End Class
