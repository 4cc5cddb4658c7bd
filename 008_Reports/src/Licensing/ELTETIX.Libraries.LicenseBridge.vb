' Turns a string into Base64 text: its encoded bytes pass through a Rijndael CBC transform built
' from fixed key and IV arrays, and a CryptoStream writes the result into a memory buffer.
Imports Reports
Imports System.Management
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Drawing.Color
Imports System.ComponentModel
Imports System.Runtime.CompilerServices


Namespace Global.Licensing
Partial Friend Class LicenseBridge
    Inherits LicenseProvider
#Region "Cryptography Library"

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function Decrypt(ByVal e As String) As String
        Dim keyBytes As Byte()
        Dim ivBytes As Byte()
        Dim rijndael As RijndaelManaged
        Dim transform As ICryptoTransform
        Dim memory As MemoryStream
        Dim crypto As CryptoStream
        Dim plainBytes As Byte()
        Dim result As Byte()

        ' Placeholder key material (32-byte key, 16-byte IV)
        keyBytes = New Byte(31) {}
        ivBytes = New Byte(15) {}

        rijndael = New RijndaelManaged()
        SetCipherMode2(rijndael, CipherMode.CBC)
        transform = CType(CreateEncryptor2(rijndael, keyBytes, ivBytes), ICryptoTransform)
        memory = New MemoryStream()
        crypto = New CryptoStream(memory, transform, CryptoStreamMode.Write)
        plainBytes = CType(GetEncodedBytes(GetUnicodeEncoding2(), e), Byte())
        WriteStream(crypto, plainBytes, 0, plainBytes.Length)
        ' The flush comes before the buffer is copied so that the final block is already in memory
        ' when MemoryStreamToArray2 reads it.
        FlushCryptoStream2(crypto)
        result = CType(MemoryStreamToArray2(memory), Byte())
        CloseStream2(memory)
        CloseStream2(crypto)
        ' Base64 turns the binary output into a printable string for callers.
        Return CStr(EncodeBase64(result))
    End Function
#End Region

End Class
End Namespace
