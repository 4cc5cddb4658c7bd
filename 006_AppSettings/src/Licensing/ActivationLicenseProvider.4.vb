' Holds a license record and converts it to and from encrypted text, plus a settings class that
' can check a signed license block. LicenseConstants supplies the field names, each resolved
' through ProcessMemoryHelper.ResolveName when its shared fields initialize. KeyedCipher builds
' alternating name and value text in _serializedText through AppendField and AppendValue, which
' must be called in name-then-value order. It encrypts that text with Rijndael in CBC mode under a
' caller-supplied key and IV and Base64-encodes it; TryDecryptLicense reverses those steps and
' fills the public fields. LicenseSettings.TryReadLicenseBlock splits a length-prefixed block and
' passes it to the outer provider's LoadPublicKey and VerifySignature.
Imports App.Settings
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.ComponentModel
Imports App.Localization

Namespace Global.Licensing
    Partial Friend Class ActivationLicenseProvider
        Inherits LicenseProvider

        ''' <summary>
        ''' Names of the fields stored in a license.
        ''' </summary>
        Friend Class LicenseConstants
            ''' <summary>
            ''' Both KeyedCipher methods compare or write these exact resolved strings, so changing
            ''' what one resolves to stops existing license text from loading that field.
            ''' </summary>
            Friend Shared KeyName01 As String = ProcessMemoryHelper.ResolveName(78168)
            Friend Shared KeyName02 As String = ProcessMemoryHelper.ResolveName(78172)
            Friend Shared KeyName03 As String = ProcessMemoryHelper.ResolveName(78176)
            Friend Shared KeyName04 As String = ProcessMemoryHelper.ResolveName(78180)
            Friend Shared KeyName05 As String = ProcessMemoryHelper.ResolveName(78184)
            Friend Shared KeyName06 As String = ProcessMemoryHelper.ResolveName(78188)
            Friend Shared KeyName07 As String = ProcessMemoryHelper.ResolveName(78192)
            Friend Shared KeyName08 As String = ProcessMemoryHelper.ResolveName(78196)
            Friend Shared KeyName09 As String = ProcessMemoryHelper.ResolveName(78200)
            Friend Shared KeyName10 As String = ProcessMemoryHelper.ResolveName(78204)
            Friend Shared KeyName11 As String = ProcessMemoryHelper.ResolveName(78208)
            ''' <summary>
            ''' LicenseSettings.Subtitle also uses this string as its default, so changing it
            ''' affects both places.
            ''' </summary>
            Friend Shared DefaultSupportText As String = ProcessMemoryHelper.ResolveName(78212)
            Friend Shared KeyName13 As String = ProcessMemoryHelper.ResolveName(78216)
            Friend Shared KeyName14 As String = ProcessMemoryHelper.ResolveName(78220)
            Friend Shared KeyName15 As String = ProcessMemoryHelper.ResolveName(78224)
            Friend Shared KeyName16 As String = ProcessMemoryHelper.ResolveName(78228)
            Friend Shared KeyName17 As String = ProcessMemoryHelper.ResolveName(78232)
            Friend Shared KeyName18 As String = ProcessMemoryHelper.ResolveName(78236)
            Friend Shared KeyName19 As String = ProcessMemoryHelper.ResolveName(78240)
            Friend Shared KeyName20 As String = ProcessMemoryHelper.ResolveName(78244)
            Friend Shared KeyName21 As String = ProcessMemoryHelper.ResolveName(78248)
            Friend Shared KeyName22 As String = ProcessMemoryHelper.ResolveName(78252)
            Friend Shared KeyName23 As String = ProcessMemoryHelper.ResolveName(78256)
            Friend Shared KeyName24 As String = ProcessMemoryHelper.ResolveName(78260)
            ''' <summary>
            ''' LaunchCountKey through CustomerNameKey are the eight names that KeyedCipher reads
            ''' and writes; no other key here is used by the serializer.
            ''' </summary>
            Friend Shared LaunchCountKey As String = ProcessMemoryHelper.ResolveName(78264)
            Friend Shared UseCountKey As String = ProcessMemoryHelper.ResolveName(78268)
            Friend Shared TrialDaysKey As String = ProcessMemoryHelper.ResolveName(78272)
            Friend Shared ProductCodeKey As String = ProcessMemoryHelper.ResolveName(78276)
            Friend Shared SerialNumberKey As String = ProcessMemoryHelper.ResolveName(78280)
            Friend Shared StartDateKey As String = ProcessMemoryHelper.ResolveName(78284)
            Friend Shared ExpiryDateKey As String = ProcessMemoryHelper.ResolveName(78288)
            Friend Shared CustomerNameKey As String = ProcessMemoryHelper.ResolveName(78292)
            Friend Shared KeyName32 As String = ProcessMemoryHelper.ResolveName(78296)
            Friend Shared KeyName33 As String = ProcessMemoryHelper.ResolveName(78300)
        End Class

        ''' <summary>
        ''' Contains the license information and encrypts or decrypts it.
        ''' </summary>
        Friend Class KeyedCipher
            ''' <summary>
            ''' Both dates start as today with the time of day dropped, because the stored form
            ''' keeps only year, month and day.
            ''' </summary>
            Friend StartDate As DateTime = New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day)
            Friend ExpiryDate As DateTime = New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day)
            Friend LaunchCount As Integer
            Friend UseCount As Integer
            ''' <summary>
            ''' If the decrypted text has no TrialDaysKey pair, this default of 1 stays in place.
            ''' </summary>
            Friend TrialDays As Integer = 1
            Friend SerialNumber As ULong
            Friend ProductCode As Integer
            Friend CustomerName As String = ""
            ''' <summary>
            ''' This buffer is shared by AppendField and AppendValue. EncryptLicense clears it first
            ''' and leaves the Base64 result in it at the end.
            ''' </summary>
            Private _serializedText As String = ""

            ''' <summary>
            ''' The steps are Base64 decode, CBC decrypt with the given key and IV, UTF-16 decode,
            ''' then parse pairs. Only the parsing sits inside the Try. A bad Base64 string, a wrong
            ''' key or bad padding therefore throws to the caller instead of returning False.
            ''' </summary>
            Friend Function TryDecryptLicense(ByVal text As String, ByVal key As Byte(), ByVal iv As Byte()) As Boolean
                Dim encrypted As Byte() = Convert.FromBase64String(text)
                Dim rijndael As New RijndaelManaged()
                rijndael.Mode = CipherMode.CBC
                Dim decryptor As ICryptoTransform = rijndael.CreateDecryptor(key, iv)
                Dim memory As New MemoryStream()
                Dim crypto As New CryptoStream(memory, decryptor, CryptoStreamMode.Write)
                crypto.Write(encrypted, 0, encrypted.Length)
                ' FlushFinalBlock decrypts the last block and strips padding; without it, ToArray
                ' would miss the final bytes.
                crypto.FlushFinalBlock()
                Dim plain As Byte() = memory.ToArray()
                memory.Close()
                crypto.Close()
                ' This assigns the ByVal parameter, so the caller's string is unchanged.
                text = Encoding.Unicode.GetString(plain, 0, plain.Length)
                Try
                    Dim fields As String() = text.Split(New Char() {"|"c})
                    ' Even indexes hold names and the next index holds the value. With 5 fields, 5
                    ' \ 2 - 1 = 1, so pairs (0,1) and (2,3) are read and field 4 is ignored.
                    ' Unknown names are skipped, and a repeated name keeps its last value. If a
                    ' later value fails to parse, fields already assigned stay changed even though
                    ' the method returns False.
                    For index As Integer = 0 To fields.Length \ 2 - 1
                        If fields(index * 2) = LicenseConstants.LaunchCountKey Then
                            LaunchCount = ParseInt(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.UseCountKey Then
                            UseCount = ParseInt(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.TrialDaysKey Then
                            TrialDays = ParseInt(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.ProductCodeKey Then
                            ProductCode = ParseInt(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.SerialNumberKey Then
                            SerialNumber = ParseULong(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.StartDateKey Then
                            StartDate = ParseDate(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.ExpiryDateKey Then
                            ExpiryDate = ParseDate(fields(index * 2 + 1))
                        ElseIf fields(index * 2) = LicenseConstants.CustomerNameKey Then
                            CustomerName = fields(index * 2 + 1)
                        End If
                    Next
                Catch
                    Return False
                End Try
                Return True
            End Function

            ''' <summary>
            ''' Returns True only when the token equals one resolved string under VB's = comparison.
            ''' </summary>
            Friend Function IsValidToken(ByVal token As String) As Boolean
                If token = ProcessMemoryHelper.ResolveName(78304) Then
                    Return True
                End If
                Return False
            End Function

            ''' <summary>
            ''' Convert.ToInt32 throws FormatException or OverflowException on bad text and returns
            ''' 0 for Nothing. TryDecryptLicense catches these exceptions.
            ''' </summary>
            Friend Function ParseInt(ByVal text As String) As Integer
                Return Convert.ToInt32(text)
            End Function

            ''' <summary>
            ''' Negative or non-numeric text throws here, which makes TryDecryptLicense return
            ''' False.
            ''' </summary>
            Friend Function ParseULong(ByVal text As String) As ULong
                Return Convert.ToUInt64(text)
            End Function

            ''' <summary>
            ''' Reads a fixed layout: characters 0–3 are the year, 4–5 the month and 6–7 the day,
            ''' and anything after is ignored. Text shorter than 8 characters, or a month or day out
            ''' of range, throws ArgumentOutOfRangeException.
            ''' </summary>
            Friend Function ParseDate(ByVal text As String) As DateTime
                Dim year As String = text.Substring(0, 4)
                Dim month As String = text.Substring(4, 2)
                Dim day As String = text.Substring(6, 2)
                Return New DateTime(Convert.ToInt32(year), Convert.ToInt32(month), Convert.ToInt32(day))
            End Function

            ''' <summary>
            ''' Writes the eight fields in a fixed order. The reader matches by name, so order is
            ''' not required for loading. Decrypting needs the same key and IV pair.
            ''' </summary>
            Friend Function EncryptLicense(ByVal key As Byte(), ByVal iv As Byte()) As String
                _serializedText = ""
                AppendField(LicenseConstants.LaunchCountKey)
                AppendValue(LaunchCount)
                AppendField(LicenseConstants.UseCountKey)
                AppendValue(UseCount)
                AppendField(LicenseConstants.TrialDaysKey)
                AppendValue(TrialDays)
                AppendField(LicenseConstants.ProductCodeKey)
                AppendValue(ProductCode)
                AppendField(LicenseConstants.SerialNumberKey)
                AppendValue(SerialNumber)
                AppendField(LicenseConstants.StartDateKey)
                AppendValue(StartDate)
                AppendField(LicenseConstants.ExpiryDateKey)
                AppendValue(ExpiryDate)
                AppendField(LicenseConstants.CustomerNameKey)
                AppendValue(CustomerName)
                ' UTF-16 encoding here must match the Encoding.Unicode decode in
                ' TryDecryptLicense.
                Dim plain As Byte() = Encoding.Unicode.GetBytes(_serializedText)
                Dim rijndael As New RijndaelManaged()
                rijndael.Mode = CipherMode.CBC
                Dim encryptor As ICryptoTransform = rijndael.CreateEncryptor(key, iv)
                Dim memory As New MemoryStream()
                Dim crypto As New CryptoStream(memory, encryptor, CryptoStreamMode.Write)
                crypto.Write(plain, 0, plain.Length)
                crypto.FlushFinalBlock()
                Dim encrypted As Byte() = memory.ToArray()
                memory.Close()
                crypto.Close()
                _serializedText = Convert.ToBase64String(encrypted)
                Return _serializedText
            End Function

            ''' <summary>
            ''' The separator is added only when the buffer already has text, so the first name has
            ''' no leading separator.
            ''' </summary>
            Friend Sub AppendField(ByVal name As String)
                If _serializedText.Length > 0 Then
                    _serializedText &= ProcessMemoryHelper.ResolveName(78308)
                End If
                _serializedText &= name
            End Sub

            ''' <summary>
            ''' Chooses formatting by the boxed runtime type, and only Integer, DateTime, ULong and
            ''' String are accepted. Any other type throws, and so does Nothing, because TypeOf
            ''' Nothing Is String is False. A null CustomerName would therefore throw.
            ''' </summary>
            Friend Sub AppendValue(ByVal value As Object)
                _serializedText &= ProcessMemoryHelper.ResolveName(78312)
                If TypeOf value Is Integer Then
                    _serializedText &= DirectCast(value, Integer).ToString()
                    Return
                End If
                If TypeOf value Is DateTime Then
                    ' Year, month and day are each formatted with a resolved format string. For
                    ' the text to load again, the output must give the 4, 2 and 2 digit widths
                    ' that ParseDate slices by position.
                    _serializedText = _serializedText & DirectCast(value, DateTime).Year.ToString(ProcessMemoryHelper.ResolveName(78316)) & DirectCast(value, DateTime).Month.ToString(ProcessMemoryHelper.ResolveName(78320)) & DirectCast(value, DateTime).Day.ToString(ProcessMemoryHelper.ResolveName(78324))
                    Return
                End If
                If TypeOf value Is ULong Then
                    _serializedText &= DirectCast(value, ULong).ToString()
                    Return
                End If
                If TypeOf value Is String Then
                    _serializedText &= value.ToString()
                    Return
                End If
                Throw New Exception(ProcessMemoryHelper.ResolveName(78328))
            End Sub
        End Class

        ''' <summary>
        ''' Settings that control how the license is checked and shown.
        ''' </summary>
        Partial Private Class LicenseSettings
            ''' <summary>
            ''' These field initializers are the defaults that apply until something else assigns
            ''' them.
            ''' </summary>
            Friend Note As String = ""
            Friend Entries As ArrayList = New ArrayList()
            Friend Enabled As Boolean = True
            Friend HasTrial As Boolean = True
            Friend OptionEnabled03 As Boolean
            Friend OptionEnabled04 As Boolean
            Friend OptionEnabled05 As Boolean
            Friend Label As String = ""
            Friend OptionEnabled06 As Boolean
            Friend CheckNetwork As Boolean = True
            Friend Logging As Boolean
            Friend OptionEnabled09 As Boolean
            Friend AllowTrial As Boolean = True
            Friend DebugMode As Boolean
            Friend OptionEnabled12 As Boolean
            Friend Caption As String = ""
            Friend Locked As Boolean = True
            Friend OptionEnabled14 As Boolean
            Friend Hidden As Boolean
            Friend Title As String = ProcessMemoryHelper.ResolveName(78332)
            ''' <summary>
            ''' Shares the same resolved text as LicenseConstants.DefaultSupportText.
            ''' </summary>
            Friend Subtitle As String = LicenseConstants.DefaultSupportText
            Friend MajorVersion As Integer = 5
            Friend MinorVersion As Integer
            Friend Expires As Boolean
            Friend ShowExpiryWarning As Boolean
            Friend GracePeriodDays As Integer = 31
            Friend Offline As Boolean
            ''' <summary>
            ''' Unlike the KeyedCipher dates, this keeps the current time of day and adds one day to
            ''' it.
            ''' </summary>
            Friend ExpiryDate As DateTime = DateTime.Now.AddDays(1.0)
            Friend Counted As Boolean
            Friend MaxCount As Integer = 20
            Friend OptionEnabled20 As Boolean
            Friend WarningDays As Integer = 10
            Friend OptionEnabled21 As Boolean
            Friend CheckIntervalMinutes As Integer = 60
            Friend OptionEnabled22 As Boolean
            Friend Interval As Integer = 1
            Friend OptionEnabled23 As Boolean
            Friend ExactCount As Boolean = True
            Friend OptionEnabled25 As Boolean = True
            Friend Compressed As Boolean = True
            Friend BringToFront As Boolean = True
            Friend Minimize As Boolean = True
            Friend OptionEnabled29 As Boolean = True
            Friend OptionEnabled30 As Boolean = True
            Friend Encrypted As Boolean = True
            Friend OptionEnabled32 As Boolean = True
            Friend OptionEnabled33 As Boolean = True
            Friend OptionEnabled34 As Boolean = True
            Friend Activated As Boolean = True
            Friend OptionEnabled36 As Boolean
            Friend DaysMessageTemplate As String = ProcessMemoryHelper.ResolveName(78336)
            Friend MessageTwo As String = ProcessMemoryHelper.ResolveName(78340)
            Friend Footer As String = ProcessMemoryHelper.ResolveName(78344)
            Friend Header As String = ProcessMemoryHelper.ResolveName(78348)
            Friend Label2 As String = ProcessMemoryHelper.ResolveName(78352)
            Friend Caption2 As String = ProcessMemoryHelper.ResolveName(78356)
            Friend MessageSeven As String = ProcessMemoryHelper.ResolveName(78360)
            Friend MessageEight As String = ProcessMemoryHelper.ResolveName(78364)
            Friend Note2 As String = ""
            Friend MessageNine As String = ProcessMemoryHelper.ResolveName(78368)
            ''' <summary>
            ''' Keys and values are untyped, so readers must cast what they take out.
            ''' </summary>
            Friend [Overrides] As Hashtable = New Hashtable()

            ''' <summary>
            ''' Reads a signed license block and verifies its signature.
            ''' </summary>
            Friend Function TryReadLicenseBlock(ByVal data As Byte()) As Boolean
                ' The block layout is a 4-byte Int32 length, then that many signature bytes, then
                ' the content. For example, 100 bytes with a prefix of 64 give a 64-byte signature
                ' and 100 - 4 - 64 = 32 content bytes. Null data, a negative length or a prefix
                ' larger than the data raise exceptions, which the Catch turns into False.
                Try
                    Dim memory As New MemoryStream(data)
                    Dim reader As New BinaryReader(memory)
                    memory.Position = 0L
                    Dim signature As Byte() = reader.ReadBytes(reader.ReadInt32())
                    Dim content As Byte() = reader.ReadBytes(CInt(memory.Length - 4L - signature.Length))
                    reader.Close()
                    ' Verifies the content with a public key loaded from a resolved string. Only
                    ' the verification result is returned; the content is not kept.
                    If ActivationLicenseProvider.VerifySignature(ActivationLicenseProvider.LoadPublicKey(ProcessMemoryHelper.ResolveName(78372)), content, signature) Then
                        Return True
                    End If
                    Return False
                Catch
                    Return False
                End Try
            End Function
        End Class
    End Class
End Namespace
