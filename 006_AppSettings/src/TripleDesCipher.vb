' Encrypts and decrypts strings with Triple DES, turning text into UTF-16 bytes and ciphertext
' into Base64. Key and IV depend on the constructor: the one-argument form derives both from SHA-1
' hashes, while the parameterless form keeps the provider's own generated values, so only that
' same instance can decrypt what it encrypted.
Imports System.Security.Cryptography
Imports System.Text
Imports App.Localization

Public Class TripleDesCipher

    Private mCspParameters As CspParameters
    Private mRsaProvider As RSACryptoServiceProvider
    Private mTripleDes As TripleDESCryptoServiceProvider
    Private mKeySize As Integer

    Public Sub New()
        mCspParameters = New CspParameters
        mRsaProvider = New RSACryptoServiceProvider
        mTripleDes = New TripleDESCryptoServiceProvider
        mKeySize = 192
    End Sub

    ''' <summary>
    ''' The key comes from a resolved string and the IV from the argument, so two instances built
    ''' with the same argument produce interchangeable ciphertext.
    ''' </summary>
    Public Sub New(ByVal nombreCurso As String)
        mCspParameters = New CspParameters
        mRsaProvider = New RSACryptoServiceProvider
        mTripleDes = New TripleDESCryptoServiceProvider
        mKeySize = 192
        Dim xuno As String = ""
        xuno = ProcessMemoryHelper.ResolveName(3388)
        ' 192 bits gives a 24-byte key, and the 64-bit Triple DES block gives an 8-byte IV.
        mTripleDes.KeySize = mKeySize
        mTripleDes.Key = DeriveKey(xuno, mTripleDes.KeySize \ 8)
        mTripleDes.IV = DeriveKey(nombreCurso, mTripleDes.BlockSize \ 8)
    End Sub

    ''' <summary>
    ''' Hashes the UTF-16 bytes of the text with SHA-1, which yields 20 bytes, and resizes the
    ''' result to keyLength. For 24, the last 4 bytes are zero padding; for 8, only the first 8 hash
    ''' bytes are kept.
    ''' </summary>
    Private Function DeriveKey(ByVal Password As String, ByVal keyLength As Integer) As Byte()
        Dim sha As SHA1CryptoServiceProvider
        Dim passwordBytes() As Byte
        Dim hash() As Byte
        sha = New SHA1CryptoServiceProvider
        passwordBytes = Encoding.Unicode.GetBytes(Password)
        hash = sha.ComputeHash(passwordBytes)
        ReDim Preserve hash(keyLength - 1)
        DeriveKey = hash
    End Function

    Public Function Encrypt(ByVal String_To_Encrypt As String) As String
        Dim plainBytes As Byte()
        Dim memStream As System.IO.MemoryStream
        Dim encStream As CryptoStream

        Try
            plainBytes = Encoding.Unicode.GetBytes(String_To_Encrypt)
            memStream = New System.IO.MemoryStream
            encStream = New CryptoStream( _
                memStream, mTripleDes.CreateEncryptor(), CryptoStreamMode.Write)

            encStream.Write(plainBytes, 0, plainBytes.Length)
            ' Writes the padded last block; without it the output would be short by up to one
            ' block and could not be decrypted.
            encStream.FlushFinalBlock()
            Return Convert.ToBase64String(memStream.ToArray)
        Catch ex As Exception
            Dim msgError As String
            msgError = ex.Message
            Encrypt = ""
            zaldetiaMsgBox.Show(msgError, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Reverses Encrypt. Invalid Base64 or a mismatched key or IV throws; the message is shown in a
    ''' message box and the result is an empty string, the same value Encrypt returns on failure.
    ''' </summary>
    Public Function Decrypt(ByVal String_To_Decrypt As String) As String
        Dim cipherBytes As Byte()
        Dim memStream As System.IO.MemoryStream
        Dim decStream As CryptoStream
        Try
            cipherBytes = Convert.FromBase64String(String_To_Decrypt)
            memStream = New System.IO.MemoryStream
            decStream = New CryptoStream(
                memStream, mTripleDes.CreateDecryptor(), CryptoStreamMode.Write)

            decStream.Write(cipherBytes, 0, cipherBytes.Length)
            decStream.FlushFinalBlock()

            Return Encoding.Unicode.GetString(memStream.ToArray)
        Catch ex As Exception
            Dim msgError As String
            msgError = ex.Message()
            Decrypt = ""
            zaldetiaMsgBox.Show(msgError, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

End Class
