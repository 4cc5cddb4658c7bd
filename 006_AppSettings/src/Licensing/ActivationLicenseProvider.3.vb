' Encrypts a string and returns the result as Base64 text. The string's bytes from the encoding
' helper pass through a CBC-mode Rijndael transform built from a fixed 32-byte key and a 16-byte
' IV.
Imports App.Settings
Namespace Global.Licensing
Partial Friend Class ActivationLicenseProvider
	Inherits System.ComponentModel.LicenseProvider

#Region " Bcx.NewCaptions"

	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
	Friend Shared Function DecryptString(ByVal e As String) As String
		Dim key(), sIV(), sData(), result() As Byte
		Dim rijn As System.Security.Cryptography.RijndaelManaged
		Dim encryptor As System.Security.Cryptography.ICryptoTransform
		Dim enc As System.IO.MemoryStream
		Dim cStream As System.Security.Cryptography.CryptoStream
		' Placeholder key material; supply the product's own 32-byte key and 16-byte IV.
		key = New Byte(31) {}
		' The 16-byte IV matches Rijndael's default 128-bit block size, and the 32-byte key gives
		' a 256-bit key.
		sIV = New Byte(15) {}
		rijn = New System.Security.Cryptography.RijndaelManaged
		SetCipherMode2(rijn, System.Security.Cryptography.CipherMode.CBC)
		encryptor = DirectCast(CreateEncryptor2(rijn, key, sIV), System.Security.Cryptography.ICryptoTransform)
		enc = New System.IO.MemoryStream
		' In Write mode, each byte written is transformed and pushed into the memory stream.
		cStream = New System.Security.Cryptography.CryptoStream(enc, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)
		sData = DirectCast(GetEncodedBytes(UnicodeEncoding(), e), Byte())
		WriteStream(cStream, sData, 0, sData.Length)
		' This pads the data and writes the last block; reading the stream before this call would
		' drop it.
		FlushFinalBlock2(cStream)
		result = DirectCast(MemoryStreamToArray(enc), Byte())
		CloseStream2(enc)
		CloseStream2(cStream)
		' Base64 lets the binary ciphertext travel as plain text.
		Return DirectCast(ToBase64Text2(result), String)
	End Function

#End Region

End Class
End Namespace
