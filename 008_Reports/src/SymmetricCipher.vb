' Encrypts and decrypts strings with TripleDES, turning text into UTF-16 bytes and ciphertext into
' Base64. The one-argument constructor derives the key from a fixed string and the IV from its
' argument, both through HashToLength. Text encrypted by one instance therefore decrypts only with
' an instance built from the same argument. Both operations show failures in a message box and
' return an empty string.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Windows.Forms

Public Class SymmetricCipher
    'crytography Object
    Dim cspParams As CspParameters = New CspParameters()

    Dim rsaProvider As RSACryptoServiceProvider = New RSACryptoServiceProvider()
    Dim tripleDes As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
    Dim keySizeBits As Integer = 192


    ''' <summary>
    ''' Leaves the provider's own generated key and IV in place, so only this same instance can
    ''' decrypt what it encrypts.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal oContent As String)
        Dim strkey As String = ""
        strkey = "<encryption-key>"

        Me.tripleDes.KeySize = keySizeBits
        Me.tripleDes.Key = HashToLength(strkey, Me.tripleDes.KeySize \ 8)
        Me.tripleDes.IV = HashToLength(oContent, Me.tripleDes.BlockSize \ 8)
    End Sub

    ''' <summary>
    ''' Returns the SHA-1 digest of the UTF-16 text resized to length bytes. ReDim Preserve cuts the
    ''' 20-byte digest to 8 bytes for the 64-bit IV and extends it to 24 bytes for the 192-bit key,
    ''' filling the 4 added bytes with zeros.
    ''' </summary>
    Private Function HashToLength(ByVal text As String, ByVal length As Integer) As Byte()
        Dim SHA1 As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider()
        Dim textBytes As Byte() = Encoding.Unicode.GetBytes(text)
        Dim SHA1Byte As Byte() = SHA1.ComputeHash(textBytes)
        ReDim Preserve SHA1Byte(length - 1)
        Return SHA1Byte
    End Function

    'Encrypt
    Public Function Encrypt(ByVal plainText As String) As String
        Try
            Dim plainBytes As Byte() = Encoding.Unicode.GetBytes(plainText)
            Dim buffer As MemoryStream = New MemoryStream()
            Dim cipherStream As CryptoStream = New CryptoStream(buffer, Me.tripleDes.CreateEncryptor(), CryptoStreamMode.Write)

            cipherStream.Write(plainBytes, 0, plainBytes.Length)
            ' FlushFinalBlock writes the padded last block into buffer; reading buffer before this
            ' call would leave that block out.
            cipherStream.FlushFinalBlock()
            Return (Convert.ToBase64String(buffer.ToArray()))

        Catch ex As Exception
            Encrypt = ""
            zaldetiaMsgBox.Show(ex.Message, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function Decrypt(ByVal cipherText As String) As String
        Try
            ' Empty input returns an empty result at once, without using the decryptor or showing
            ' a message.
            If cipherText = "" Then
                Decrypt = ""
                Exit Function
            End If

            Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
            Dim buffer As MemoryStream = New MemoryStream()
            Dim plainStream As CryptoStream = New CryptoStream(buffer, Me.tripleDes.CreateDecryptor(), CryptoStreamMode.Write)

            plainStream.Write(cipherBytes, 0, cipherBytes.Length)
            plainStream.FlushFinalBlock()
            Return Encoding.Unicode.GetString(buffer.ToArray())

        Catch ex As Exception
            Decrypt = ""
            zaldetiaMsgBox.Show(ex.Message, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
        End Try
    End Function

End Class
