' The pieces of the licence provider that the first commit's files use and do not hold: the shared
' fields, ValidateLicense, the machine readers, the Windows calls, the cipher call wrappers, the
' trial record file, the settings and record classes and the big-number arithmetic (on
' System.Numerics). 006's Licensing/ActivationLicenseProvider*.vb is the other copy of this
' provider: RegistryPaths, LicenseOptions and CipherContext are ports of its LicenseConstants,
' LicenseSettings and KeyedCipher with the members used here, and the Windows calls are its
' declarations. No licence or key is on this machine: KeyMaterial (the public key) is empty, so
' ValidateLicense grants no licence.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Namespace Global.Licensing
    Partial Friend Class LicenseBridge
        Inherits LicenseProvider

        Private Shared _providerCache As SortedList
        Private Shared _licenseCache As SortedList
        Friend Shared KeyMaterial As Byte()
        Friend Shared PayloadBytes As Byte()
        Friend Shared SignatureBytes As Byte()
        Friend Shared IdPrefix As String
        Friend Shared MachineId As String
        Friend Shared HardwareId As String
        Private Shared _cachedLicenseKey As String
        Private Shared _hasCachedLicenseKey As Boolean
        Private Shared _cachedUserName As String
        Private Shared _hasCachedUserName As Boolean
        Private Shared _cachedDomainName As String
        Private Shared _hasCachedDomainName As Boolean
        Private Shared _cachedProcessorId As String
        Private Shared _hasCachedProcessorId As Boolean
        Private Shared _cachedHostName As String
        Private Shared _hasCachedHostName As Boolean
        Private Shared _cachedFileName As String
        Private Shared _hasCachedFileName As Boolean
        Private Shared _cachedVolumeSerial As String
        Private Shared _hasCachedVolumeSerial As Boolean

        Friend Enum Sign
            Negative = -1
            Zero = 0
            Positive = 1
        End Enum

        ''' <summary>
        ''' Grants a licence only for the licence file IdPrefix (GetLicenseFilePath) whose block, an
        ''' Int32 signature length, the signature, then the content, verifies with the public key
        ''' XML in KeyMaterial. A refusal returns Nothing, and LicenseManager.Validate then throws
        ''' its LicenseException.
        ''' </summary>
        Friend Function ValidateLicense(ByVal context As LicenseContext, ByVal licensedType As Type, ByVal instance As Object, ByVal allowExceptions As Boolean, ByVal option1 As Boolean, ByVal option2 As Boolean, ByVal option3 As Boolean, ByVal text1 As String, ByVal text2 As String, ByVal state As Object, ByVal option4 As Boolean, ByVal option5 As Boolean, ByVal option6 As Boolean) As License
            If KeyMaterial.Length = 0 Then Return Nothing
            Try
                Dim data As Byte() = File.ReadAllBytes(GetLicenseFilePath(IdPrefix))
                Dim reader As New BinaryReader(New MemoryStream(data))
                Dim signature As Byte() = reader.ReadBytes(reader.ReadInt32())
                Dim content As Byte() = reader.ReadBytes(data.Length - 4 - signature.Length)
                Dim key As New RsaCipher()
                key.FromXmlString(Text.Encoding.UTF8.GetString(KeyMaterial))
                If key.VerifyData(content, New SHA1CryptoServiceProvider(), signature) Then
                    Return New LicenseInstance(instance, IdPrefix)
                End If
            Catch
            End Try
            Return Nothing
        End Function

#Region "Machine readers"
        ' The first value of a WMI class property, or "" where WMI gives none (as under Mono).
        Private Shared Function ReadWmi(ByVal className As String, ByVal propertyName As String) As String
            Try
                For Each item As ManagementObject In New ManagementObjectSearcher("SELECT " & propertyName & " FROM " & className).Get()
                    If item(propertyName) IsNot Nothing Then Return item(propertyName).ToString().Trim()
                Next
            Catch
            End Try
            Return ""
        End Function

        Friend Shared Function ReadBoardId() As String
            Return ReadWmi("Win32_BaseBoard", "Product")
        End Function

        Friend Shared Function ReadBoardSerialWmi() As String
            Return ReadWmi("Win32_BaseBoard", "SerialNumber")
        End Function

        Friend Shared Function ReadDriveSerialWmi() As String
            Return ReadWmi("Win32_LogicalDisk", "VolumeSerialNumber")
        End Function

        Friend Shared Function ReadProcessorIdWmi() As String
            Return ReadWmi("Win32_Processor", "ProcessorId")
        End Function

        Friend Shared Function ReadDiskSerial() As String
            Return ReadWmi("Win32_DiskDrive", "SerialNumber")
        End Function

        Friend Shared Function ReadUuid() As String
            Return ReadWmi("Win32_ComputerSystemProduct", "UUID")
        End Function

        Friend Shared Function ReadMacAddressWmi() As String
            Return ReadWmi("Win32_NetworkAdapterConfiguration", "MACAddress")
        End Function
#End Region

#Region "Windows calls"
        Public Declare Function GetModuleFileName Lib "kernel32.dll" (<[In]> ByVal p0 As IntPtr, <Out> ByVal p1 As Text.StringBuilder, <[In], MarshalAs(UnmanagedType.U4)> ByVal p2 As Integer) As UInteger
        Friend Declare Auto Function TerminateProcess Lib "kernel32.dll" (ByVal p0 As IntPtr, ByVal p1 As Integer) As Boolean
        Friend Declare Ansi Function GetCurrentProcess Lib "kernel32.dll" () As IntPtr

        <DllImport("user32.dll")> _
        Friend Shared Function EnableWindow(ByVal p0 As IntPtr, ByVal p1 As Boolean) As Boolean
        End Function
#End Region

        ''' <summary>
        ''' Writes the trial record as UTF-16 without a byte order mark, like the other stored copies.
        ''' </summary>
        Friend Shared Sub SaveDataFile(ByVal folder As String, ByVal name As String, ByVal record As String)
            File.WriteAllBytes(Path.Combine(folder, name), Text.Encoding.Unicode.GetBytes(record))
        End Sub

        ''' <summary>
        ''' The watchdog started when the trial has expired and the program is to end: it ends the
        ''' process if it still runs.
        ''' </summary>
        Friend Class ActivationTimerTarget
            Friend Shared activationTimer As Threading.Timer

            Friend Sub OnTimer(ByVal state As Object)
                Try
                    TerminateProcess(GetCurrentProcess(), 1)
                Catch
                End Try
            End Sub
        End Class

        ''' <summary>
        ''' The names of the stored trial record. They are hidden strings of the product (006 reads
        ''' the same names through ProcessMemoryHelper.ResolveName); no table holds them here.
        ''' </summary>
        Friend Class RegistryPaths
            Friend Shared SettingKey01 As String = ""
            Friend Shared SettingKey03 As String = ""
            Friend Shared SettingKey15 As String = ""
            Friend Shared SettingKey23 As String = ""
            Friend Shared SettingKey24 As String = ""
            Friend Shared UsageCountKey As String = ""
        End Class

        ''' <summary>
        ''' How the trial is counted and ended (006's LicenseSettings).
        ''' </summary>
        Private Class LicenseOptions
            ' Uses allowed before the trial expires.
            Friend CacheMinutes As Integer = 60
            ' Hidden text of the product: none is held.
            Friend ExpiryMessage As String = ""
            Friend ShowExpiryMessage As Boolean = True
            Friend TerminateOnExpiry As Boolean = True
        End Class

        ''' <summary>
        ''' The trial record (006's KeyedCipher): its use count, stored encrypted.
        ''' </summary>
        Private Class CipherContext
            Friend UsageCount As Integer

            ''' <summary>
            ''' The record as name|value text in UTF-16, Rijndael CBC encrypted, in Base64.
            ''' </summary>
            Friend Function Encrypt(ByVal key As Byte(), ByVal iv As Byte()) As String
                Dim plain As Byte() = Text.Encoding.Unicode.GetBytes(RegistryPaths.UsageCountKey & "|" & UsageCount.ToString())
                Dim rijndael As New RijndaelManaged()
                rijndael.Mode = CipherMode.CBC
                Dim memory As New MemoryStream()
                Dim crypto As New CryptoStream(memory, rijndael.CreateEncryptor(key, iv), CryptoStreamMode.Write)
                crypto.Write(plain, 0, plain.Length)
                crypto.FlushFinalBlock()
                Dim encrypted As Byte() = memory.ToArray()
                crypto.Close()
                Return Convert.ToBase64String(encrypted)
            End Function
        End Class

#Region "Cipher call wrappers"
        Friend Shared Sub SetCipherMode2(ByVal cipher As SymmetricAlgorithm, ByVal mode As CipherMode)
            cipher.Mode = mode
        End Sub

        Friend Shared Function CreateEncryptor2(ByVal cipher As SymmetricAlgorithm, ByVal key As Byte(), ByVal iv As Byte()) As Object
            Return cipher.CreateEncryptor(key, iv)
        End Function

        Friend Shared Function GetUnicodeEncoding2() As Object
            Return Text.Encoding.Unicode
        End Function

        Friend Shared Function GetEncodedBytes(ByVal encoding As Text.Encoding, ByVal text As String) As Object
            Return encoding.GetBytes(text)
        End Function

        Friend Shared Sub WriteStream(ByVal stream As Stream, ByVal data As Byte(), ByVal offset As Integer, ByVal count As Integer)
            stream.Write(data, offset, count)
        End Sub

        Friend Shared Sub FlushCryptoStream2(ByVal stream As CryptoStream)
            stream.FlushFinalBlock()
        End Sub

        Friend Shared Function MemoryStreamToArray2(ByVal stream As MemoryStream) As Object
            Return stream.ToArray()
        End Function

        Friend Shared Sub CloseStream2(ByVal stream As Stream)
            stream.Close()
        End Sub

        Friend Shared Function EncodeBase64(ByVal data As Byte()) As Object
            Return Convert.ToBase64String(data)
        End Function
#End Region

        Partial Private Class BigInteger

            Partial Friend NotInheritable Class ModulusCache
                Public Function Pow(ByVal value As BigInteger, ByVal exponent As BigInteger) As BigInteger
                    Return BigIntegerMath.FromBig(Numerics.BigInteger.ModPow(BigIntegerMath.ToBig(value), BigIntegerMath.ToBig(exponent), BigIntegerMath.ToBig(_cachedModulus)))
                End Function
            End Class

            ''' <summary>
            ''' The word arithmetic of BigInteger, done on System.Numerics.BigInteger. Words are least
            ''' significant first; every result is a new number.
            ''' </summary>
            Private NotInheritable Class BigIntegerMath

                Private Shared Function ToBig(ByVal words As UInteger(), ByVal offset As Long, ByVal count As Long) As Numerics.BigInteger
                    If count <= 0 Then Return Numerics.BigInteger.Zero
                    ' Little-endian bytes plus a zero sign byte.
                    Dim bytes(CInt(count) * 4) As Byte
                    For i As Integer = 0 To CInt(count) - 1
                        Dim w As UInteger = words(CInt(offset) + i)
                        For k As Integer = 0 To 3
                            bytes(i * 4 + k) = CByte((w >> (8 * k)) And &HFFUI)
                        Next
                    Next
                    Return New Numerics.BigInteger(bytes)
                End Function

                Friend Shared Function ToBig(ByVal value As BigInteger) As Numerics.BigInteger
                    Return ToBig(value._words, 0, value._wordCount)
                End Function

                Friend Shared Function FromBig(ByVal value As Numerics.BigInteger) As BigInteger
                    Dim bytes As Byte() = value.ToByteArray()
                    Array.Reverse(bytes)
                    Return New BigInteger(bytes)
                End Function

                Friend Shared Function Compare(ByVal left As BigInteger, ByVal right As BigInteger) As Sign
                    Return CType(ToBig(left).CompareTo(ToBig(right)), Sign)
                End Function

                Friend Shared Function Add(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
                    Return FromBig(ToBig(left) + ToBig(right))
                End Function

                Friend Shared Function Subtract(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
                    Return FromBig(ToBig(left) - ToBig(right))
                End Function

                Friend Shared Function ModWord(ByVal value As BigInteger, ByVal divisor As UInteger) As UInteger
                    Return CUInt(ToBig(value) Mod divisor)
                End Function

                Friend Shared Function DivideByWord(ByVal value As BigInteger, ByVal divisor As UInteger) As BigInteger
                    Return FromBig(ToBig(value) / divisor)
                End Function

                ' Quotient and remainder; a zero divisor throws DivideByZeroException.
                Friend Shared Function DivMod(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger()
                    Dim remainder As Numerics.BigInteger
                    Dim quotient As Numerics.BigInteger = Numerics.BigInteger.DivRem(ToBig(left), ToBig(right), remainder)
                    Return New BigInteger() {FromBig(quotient), FromBig(remainder)}
                End Function

                Friend Shared Function MultiplyByWord(ByVal value As BigInteger, ByVal factor As UInteger) As BigInteger
                    Return FromBig(ToBig(value) * factor)
                End Function

                ' Writes the product of the two word ranges into result from resultOffset on.
                Friend Shared Sub MultiplyWords(ByVal left As UInteger(), ByVal leftOffset As UInteger, ByVal leftCount As UInteger, ByVal right As UInteger(), ByVal rightOffset As UInteger, ByVal rightCount As UInteger, ByVal result As UInteger(), ByVal resultOffset As UInteger)
                    Dim bytes As Byte() = (ToBig(left, leftOffset, leftCount) * ToBig(right, rightOffset, rightCount)).ToByteArray()
                    Dim count As Long = Math.Min(CLng(leftCount) + rightCount, result.Length - CLng(resultOffset))
                    For i As Integer = 0 To CInt(count) - 1
                        Dim w As UInteger = 0
                        For k As Integer = 3 To 0 Step -1
                            Dim index As Integer = i * 4 + k
                            w = (w << 8) Or If(index < bytes.Length, CUInt(bytes(index)), 0UI)
                        Next
                        result(CInt(resultOffset) + i) = w
                    Next
                End Sub

                Friend Shared Function ShiftLeft(ByVal value As BigInteger, ByVal shift As Integer) As BigInteger
                    Return FromBig(ToBig(value) << shift)
                End Function

                Friend Shared Function ShiftRight(ByVal value As BigInteger, ByVal shift As Integer) As BigInteger
                    Return FromBig(ToBig(value) >> shift)
                End Function

                ' The inverse of value modulo modulus; without one (gcd not 1) it throws
                ' ArithmeticException.
                Friend Shared Function ModInverse(ByVal value As BigInteger, ByVal modulus As BigInteger) As BigInteger
                    Dim m As Numerics.BigInteger = ToBig(modulus)
                    Dim r0 As Numerics.BigInteger = m, r1 As Numerics.BigInteger = ToBig(value) Mod m
                    Dim t0 As Numerics.BigInteger = 0, t1 As Numerics.BigInteger = 1
                    While Not r1.IsZero
                        Dim q As Numerics.BigInteger = r0 / r1
                        Dim r2 As Numerics.BigInteger = r0 - q * r1 : r0 = r1 : r1 = r2
                        Dim t2 As Numerics.BigInteger = t0 - q * t1 : t0 = t1 : t1 = t2
                    End While
                    If Not r0.IsOne Then Throw New ArithmeticException()
                    If t0.Sign < 0 Then t0 += m
                    Return FromBig(t0)
                End Function
            End Class
        End Class
    End Class
End Namespace
