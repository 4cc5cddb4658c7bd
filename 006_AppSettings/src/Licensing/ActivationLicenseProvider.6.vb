' The pieces of the licence provider that the first commit's files use and do not hold: the shared
' fields, GetLicense, the key check, the cipher call wrappers, the trial record file and the
' big-number arithmetic (on System.Numerics). 008's Licensing/LicenseBridge*.vb is the other copy
' of this provider; GetLicense, ljt and ShowMessage are ports of its GetLicense, IsLegacyWindows
' and ShowMessage. No licence or key is on this machine: the product's public key is a hidden
' string, so no licence verifies and GetLicense grants none.
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography

Namespace Global.Licensing
    Partial Friend Class ActivationLicenseProvider
        Inherits LicenseProvider

        Private Shared _syncRoot As Object
        Private Shared _cacheLock As Object
        Private Shared _licenseTable As SortedList
        Private Shared _validatorTable As SortedList
        Private Shared _isLoaded As Boolean
        Private Shared _isChecked As Boolean
        Private Shared _emptyBytes As Byte()
        Private Shared _cipherKey As Byte()
        Private Shared _cipherIV As Byte()
        Private Shared _cachedLicense As String

        ''' <summary>
        ''' Grants a licence only for a signed licence block (LicenseSettings.TryReadLicenseBlock)
        ''' stored in the file KeyPrefix beside the licensed assembly. A refusal returns Nothing, and
        ''' LicenseManager.Validate then throws its LicenseException.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
            Dim result As License = Nothing
            SyncLock _syncRoot
                ' A check that runs while this one does, on this thread, is granted (the lock lets
                ' other threads wait).
                If _isLoaded Then Return New ProviderLicense(Me, "")
                _isLoaded = True
                Try
                    Dim folder As String = Path.GetDirectoryName(ProcessMemoryHelper.GetAssemblyLocation(type.Assembly))
                    If New LicenseSettings().TryReadLicenseBlock(File.ReadAllBytes(Path.Combine(folder, KeyPrefix))) Then
                        result = New ProviderLicense(instance, KeyPrefix)
                    End If
                Catch
                Finally
                    _isLoaded = False
                End Try
            End SyncLock
            Return result
        End Function

        Friend Shared Function LoadPublicKey(ByVal xml As String) As Pkcs1Rsa
            Dim key As New Pkcs1Rsa()
            key.FromXmlString(xml)
            Return key
        End Function

        Friend Shared Function VerifySignature(ByVal key As Pkcs1Rsa, ByVal content As Byte(), ByVal signature As Byte()) As Boolean
            Return key.VerifyData(content, New SHA1CryptoServiceProvider(), signature)
        End Function

        ' Windows 95/98/ME and XP keep the trial record under LocalMachine.
        Friend Shared Function ljt() As Boolean
            Dim os As OperatingSystem = Environment.OSVersion
            If os.Platform = PlatformID.Win32Windows Then Return True
            Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 5 AndAlso os.Version.Minor = 1
        End Function

        Friend Shared Sub ShowMessage(ByVal message As String)
            Try
                MessageBox.Show(message)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Writes the trial record as UTF-16 without a byte order mark, like the other stored copies.
        ''' </summary>
        Friend Shared Function TryWriteTextFile(ByVal folder As String, ByVal name As String, ByVal text As String) As Boolean
            Try
                File.WriteAllBytes(Path.Combine(folder, name), System.Text.Encoding.Unicode.GetBytes(text))
                Return True
            Catch
                Return False
            End Try
        End Function

#Region "Cipher call wrappers"
        Friend Shared Sub SetCipherMode2(ByVal cipher As SymmetricAlgorithm, ByVal mode As CipherMode)
            cipher.Mode = mode
        End Sub

        Friend Shared Function CreateEncryptor2(ByVal cipher As SymmetricAlgorithm, ByVal key As Byte(), ByVal iv As Byte()) As Object
            Return cipher.CreateEncryptor(key, iv)
        End Function

        Friend Shared Function UnicodeEncoding() As Object
            Return System.Text.Encoding.Unicode
        End Function

        Friend Shared Function GetEncodedBytes(ByVal encoding As System.Text.Encoding, ByVal text As String) As Object
            Return encoding.GetBytes(text)
        End Function

        Friend Shared Sub WriteStream(ByVal stream As Stream, ByVal data As Byte(), ByVal offset As Integer, ByVal count As Integer)
            stream.Write(data, offset, count)
        End Sub

        Friend Shared Sub FlushFinalBlock2(ByVal stream As CryptoStream)
            stream.FlushFinalBlock()
        End Sub

        Friend Shared Function MemoryStreamToArray(ByVal stream As MemoryStream) As Object
            Return stream.ToArray()
        End Function

        Friend Shared Sub CloseStream2(ByVal stream As Stream)
            stream.Close()
        End Sub

        Friend Shared Function ToBase64Text2(ByVal data As Byte()) As Object
            Return Convert.ToBase64String(data)
        End Function
#End Region

        Partial Private Class BigNumber

            Partial Friend NotInheritable Class BarrettReducer
                ''' <summary>
                ''' x^e mod the modulus, by square and multiply over the bits of e.
                ''' </summary>
                Public Function lug(ByVal x As BigNumber, ByVal e As BigNumber) As BigNumber
                    Dim result As BigNumber = New BigNumber(1UI) Mod _modulus
                    Dim power As BigNumber = x Mod _modulus
                    Dim bits As Int32 = e.BitLength()
                    For bit As Int32 = 0 To bits - 1
                        If e.TestBit(bit) Then result = MultiplyMod(result, power)
                        If bit < bits - 1 Then power = MultiplyMod(power, power)
                    Next
                    Return result
                End Function
            End Class

            ''' <summary>
            ''' The word arithmetic of BigNumber, done on System.Numerics.BigInteger. Words are least
            ''' significant first; results are new numbers unless the name says in place.
            ''' </summary>
            Private NotInheritable Class NumberMath

                Private Shared Function ToBig(ByVal words As UInt32(), ByVal offset As Int64, ByVal count As Int64) As Numerics.BigInteger
                    If count <= 0 Then Return Numerics.BigInteger.Zero
                    ' Little-endian bytes plus a zero sign byte.
                    Dim bytes(CInt(count) * 4) As Byte
                    For i As Integer = 0 To CInt(count) - 1
                        Dim w As UInt32 = words(CInt(offset) + i)
                        For k As Integer = 0 To 3
                            bytes(i * 4 + k) = CByte((w >> (8 * k)) And &HFFUI)
                        Next
                    Next
                    Return New Numerics.BigInteger(bytes)
                End Function

                Private Shared Function ToBig(ByVal bi As BigNumber) As Numerics.BigInteger
                    Return ToBig(bi._words, 0, bi._wordCount)
                End Function

                Private Shared Function FromBig(ByVal value As Numerics.BigInteger) As BigNumber
                    Dim bytes As Byte() = value.ToByteArray()
                    Array.Reverse(bytes)
                    Return New BigNumber(bytes)
                End Function

                ' Writes the low count words of value into words from offset on.
                Private Shared Sub WriteWords(ByVal value As Numerics.BigInteger, ByVal words As UInt32(), ByVal offset As Int64, ByVal count As Int64)
                    Dim bytes As Byte() = value.ToByteArray()
                    For i As Integer = 0 To CInt(count) - 1
                        Dim w As UInt32 = 0
                        For k As Integer = 3 To 0 Step -1
                            Dim index As Integer = i * 4 + k
                            w = (w << 8) Or If(index < bytes.Length, CUInt(bytes(index)), 0UI)
                        Next
                        words(CInt(offset) + i) = w
                    Next
                End Sub

                ' x takes the value of y.
                Private Shared Sub Assign(ByVal x As BigNumber, ByVal y As BigNumber)
                    x._words = y._words
                    x._wordCount = y._wordCount
                End Sub

                Friend Shared Function lum(ByVal a As BigNumber, ByVal b As BigNumber) As CompareResult
                    Return CType(ToBig(a).CompareTo(ToBig(b)), CompareResult)
                End Function

                Friend Shared Function lui(ByVal a As BigNumber, ByVal b As BigNumber) As BigNumber
                    Return FromBig(ToBig(a) + ToBig(b))
                End Function

                Friend Shared Function luj(ByVal a As BigNumber, ByVal b As BigNumber) As BigNumber
                    Return FromBig(ToBig(a) - ToBig(b))
                End Function

                Friend Shared Sub luk(ByVal x As BigNumber, ByVal b As BigNumber)
                    Assign(x, luj(x, b))
                End Sub

                Friend Shared Sub lul(ByVal x As BigNumber, ByVal b As BigNumber)
                    Assign(x, lui(x, b))
                End Sub

                Friend Shared Function luo(ByVal a As BigNumber, ByVal divisor As UInt32) As UInt32
                    Return CUInt(ToBig(a) Mod divisor)
                End Function

                Friend Shared Function lup(ByVal a As BigNumber, ByVal divisor As UInt32) As BigNumber
                    Return FromBig(ToBig(a) / divisor)
                End Function

                ' Quotient and remainder; a zero divisor throws DivideByZeroException.
                Friend Shared Function lur(ByVal a As BigNumber, ByVal b As BigNumber) As BigNumber()
                    Dim remainder As Numerics.BigInteger
                    Dim quotient As Numerics.BigInteger = Numerics.BigInteger.DivRem(ToBig(a), ToBig(b), remainder)
                    Return New BigNumber() {FromBig(quotient), FromBig(remainder)}
                End Function

                Friend Shared Function luu(ByVal a As BigNumber, ByVal factor As UInt32) As BigNumber
                    Return FromBig(ToBig(a) * factor)
                End Function

                Friend Shared Sub luv(ByVal a As UInt32(), ByVal aOffset As UInt32, ByVal aCount As UInt32, ByVal b As UInt32(), ByVal bOffset As UInt32, ByVal bCount As UInt32, ByVal result As UInt32(), ByVal resultOffset As UInt32)
                    WriteWords(ToBig(a, aOffset, aCount) * ToBig(b, bOffset, bCount), result, resultOffset, Math.Min(CLng(aCount) + bCount, result.Length - CLng(resultOffset)))
                End Sub

                ' The product kept to its low resultCount words.
                Friend Shared Sub luw(ByVal a As UInt32(), ByVal aOffset As Int32, ByVal aCount As Int32, ByVal b As UInt32(), ByVal bOffset As Int32, ByVal bCount As Int32, ByVal result As UInt32(), ByVal resultOffset As Int32, ByVal resultCount As Int32)
                    WriteWords(ToBig(a, aOffset, aCount) * ToBig(b, bOffset, bCount), result, resultOffset, resultCount)
                End Sub

                Friend Shared Function lus(ByVal a As BigNumber, ByVal shift As Int32) As BigNumber
                    Return FromBig(ToBig(a) << shift)
                End Function

                Friend Shared Function lut(ByVal a As BigNumber, ByVal shift As Int32) As BigNumber
                    Return FromBig(ToBig(a) >> shift)
                End Function

                ' The inverse of a modulo m; without one (gcd not 1) it throws ArithmeticException.
                Friend Shared Function lux(ByVal a As BigNumber, ByVal m As BigNumber) As BigNumber
                    Dim modulus As Numerics.BigInteger = ToBig(m)
                    Dim r0 As Numerics.BigInteger = modulus, r1 As Numerics.BigInteger = ToBig(a) Mod modulus
                    Dim t0 As Numerics.BigInteger = 0, t1 As Numerics.BigInteger = 1
                    While Not r1.IsZero
                        Dim q As Numerics.BigInteger = r0 / r1
                        Dim r2 As Numerics.BigInteger = r0 - q * r1 : r0 = r1 : r1 = r2
                        Dim t2 As Numerics.BigInteger = t0 - q * t1 : t0 = t1 : t1 = t2
                    End While
                    If Not r0.IsOne Then Throw New ArithmeticException()
                    If t0.Sign < 0 Then t0 += modulus
                    Return FromBig(t0)
                End Function
            End Class
        End Class
    End Class
End Namespace
