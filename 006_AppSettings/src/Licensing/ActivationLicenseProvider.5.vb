' Groups the helper types behind ActivationLicenseProvider: a validator bound to the provider
' through an attribute, a License that carries a key string, a timer-driven usage counter, and a
' self-contained RSA engine built on an unsigned multiword integer. ReleaseCheck.Tick runs on each
' CheckTimer callback under the shared _syncRoot lock. It raises the use count, writes the
' encrypted state to the registry and two files, and enforces the limit once it is reached.
' Pkcs1Rsa turns byte strings into BigNumber values, raises them to a key exponent through ModPow,
' and left-pads the result back to the key length. BigNumber.ModPow builds a BarrettReducer for
' the modulus on every call, so each RSA operation pays for one reciprocal division.
Imports App.Settings
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography
Imports App.Localization
Imports g

Namespace Global.Licensing
Partial Friend Class ActivationLicenseProvider
    Inherits System.ComponentModel.LicenseProvider

#Region "Class Declarations"

    ''' <summary>
    ''' The attribute names ActivationLicenseProvider as the provider that LicenseManager consults
    ''' when this type is validated.
    ''' </summary>
    <LicenseProvider(GetType(ActivationLicenseProvider))> _
    Private Class LicenseValidator
        Public Sub New()
        End Sub

        Private Sub ValidateLicense()
            ' LicenseManager.Validate asks the attributed provider for a license for
            ' LicenseValidator and throws LicenseException when none is granted, so reaching the
            ' next line means validation passed.
            System.ComponentModel.LicenseManager.Validate(GetType(LicenseValidator))
        End Sub
    End Class

    ''' <summary>
    ''' Minimal License returned by the provider; it only remembers the licensed instance and the
    ''' key string it was built with.
    ''' </summary>
    Private Class ProviderLicense
        Inherits System.ComponentModel.License

        Public Sub New(ByVal instance As Object, ByVal key As String)
            _owner = instance
            _key = key
        End Sub

        Private _owner As Object
        Private _key As String

        ''' <summary>
        ''' Returns the key exactly as passed to the constructor, with no validation or copying.
        ''' </summary>
        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return _key
            End Get
        End Property

        ''' <summary>
        ''' Left empty because the object holds only references and no handles or unmanaged
        ''' resources.
        ''' </summary>
        Public Overrides Sub Dispose()
        End Sub
    End Class

    Partial Private Class ReleaseCheck

        ''' <summary>
        ''' Friend so the owner can create and start the timer; Tick disposes it once the use limit
        ''' is reached, so no further ticks arrive after that.
        ''' </summary>
        Friend CheckTimer As System.Threading.Timer
        Private _licenseData As LicenseSettings
        ''' <summary>
        ''' Holds the running UseCount and produces the encrypted form of the state that Tick
        ''' persists to every store.
        ''' </summary>
        Private _state As KeyedCipher
        ''' <summary>
        ''' Tick uses this type's assembly location to choose the folder for one of the persisted
        ''' copies.
        ''' </summary>
        Private _assemblyType As Type
        ''' <summary>
        ''' Key and IV are passed unchanged to EncryptLicense on each write; together they must
        ''' match whatever reads the stored state back.
        ''' </summary>
        Private _encryptionKey() As Byte
        Private _encryptionIv() As Byte

        ''' <summary>
        ''' Timer callback, which is why it takes a single Object state argument that it never
        ''' reads. Each call counts one use, persists the count to three places, then checks the
        ''' limit.
        ''' </summary>
        Friend Sub Tick(ByVal e As Object)
            ' Locks the shared _syncRoot so overlapping timer callbacks cannot interleave the
            ' increment with the writes and the limit check.
            SyncLock _syncRoot
                _state.UseCount += 1
                ' Passes the new count to the host context right after the increment, before any
                ' persistence is attempted.
                HostContext.lzj().lyc(_state.UseCount)
                Try
                    Dim regSub As String = LicenseConstants.KeyName01
                    ' The value name is the SystemKey prefix joined to a resolved string; the
                    ' subkey path is then the plain concatenation of regSub and regName, so any
                    ' separator must come from these values.
                    Dim regName As String = SystemKey + ProcessMemoryHelper.ResolveName(78660)
                    Dim regKey As Microsoft.Win32.RegistryKey = _
                      Microsoft.Win32.Registry.CurrentUser
                    ' ljt() switches the hive from CurrentUser to LocalMachine; the same choice is
                    ' repeated before each open so all three steps target one hive.
                    If ljt() Then regKey = Microsoft.Win32.Registry.LocalMachine
                    Dim appKey As Microsoft.Win32.RegistryKey = _
                        regKey.OpenSubKey(regSub + regName, False)
                    ' The first open is read-only and only tests whether the key exists; a missing
                    ' key is created in the chosen hive.
                    If appKey Is Nothing Then
                        regKey = Microsoft.Win32.Registry.CurrentUser
                        If ljt() Then regKey = Microsoft.Win32.Registry.LocalMachine
                        appKey = regKey.CreateSubKey(regSub + regName)
                    End If
                    regKey = Microsoft.Win32.Registry.CurrentUser
                    If ljt() Then regKey = Microsoft.Win32.Registry.LocalMachine
                    ' The key is reopened with write access whether it was found or just created,
                    ' because the read-only handle cannot take SetValue.
                    appKey = regKey.OpenSubKey(regSub + regName, True)
                    If Not appKey Is Nothing Then
                        ' Stores the encrypted state string as one named value; the key is closed
                        ' right after so no handle outlives the tick.
                        appKey.SetValue(ProcessMemoryHelper.ResolveName(78664), _state.EncryptLicense(_encryptionKey, _encryptionIv))
                        appKey.Close()
                    End If
                Catch
                End Try
                Try
                    ' Writes a copy next to the assembly only when its location is non-empty and
                    ' the file exists there; the location is resolved again for each use rather
                    ' than cached.
                    If ProcessMemoryHelper.GetAssemblyLocation(_assemblyType.Assembly).ToString.Length > 0 AndAlso _
                            File.Exists(ProcessMemoryHelper.GetAssemblyLocation(_assemblyType.Assembly).ToString) Then
                        TryWriteTextFile(Path.GetDirectoryName(ProcessMemoryHelper.GetAssemblyLocation(_assemblyType.Assembly).ToString), MachineKey, _
                          _state.EncryptLicense(_encryptionKey, _encryptionIv))
                    End If
                Catch
                End Try
                ' Builds the path by string concatenation rather than Path.Combine, so the
                ' separator between the common application data folder and the file name must come
                ' from KeyName03.
                Try
                    ' FileMode.Create truncates any existing file, so each tick replaces the
                    ' previous state rather than appending to it.
                    Dim data As New FileStream(Environment.GetFolderPath( _
                      Environment.SpecialFolder.CommonApplicationData) + LicenseConstants.KeyName03 + _
                      MachineKey, FileMode.Create, FileAccess.ReadWrite)
                    ' Encodes as UTF-16 (Encoding.Unicode), so the file holds two bytes per
                    ' character and has no byte-order mark.
                    Dim byteData() As Byte = _
                      System.Text.Encoding.Unicode.GetBytes(_state.EncryptLicense(_encryptionKey, _encryptionIv))
                    data.Write(byteData, 0, byteData.Length)
                    data.Close()
                Catch
                End Try
                ' The limit compares the tick count with CheckIntervalMinutes. For example, with
                ' CheckIntervalMinutes = 30 the 30th tick is the first to enter, and any later
                ' tick that still arrives enters too.
                If _state.UseCount >= _licenseData.CheckIntervalMinutes Then
                    HostContext.lzj().lws(ConfigValue.LimitReached)
                    ' The configured option decides whether the host warns or exits; both branches
                    ' read the same message from lwr(), and neither stops the code below from
                    ' running.
                    If HostContext.lzj().lwx() = ConfigOption.Warn Then _
                      HostContext.lzj().lww(HostContext.lzj().lwr())
                    If HostContext.lzj().lwx() = ConfigOption.Exit Then _
                      HostContext.lzj().lwu(HostContext.lzj().lwr())
                    ' Disposing the timer here stops further ticks, so the limit branch normally
                    ' runs once per timer.
                    CheckTimer.Dispose()
                    If _licenseData.Activated Then
                        ' Remaining uses are clamped at zero. For example, UseCount 32 against a
                        ' limit of 30 gives -2, which is shown as 0.
                        Dim dCount As Int32 = _licenseData.CheckIntervalMinutes - _state.UseCount
                        If dCount < 0 Then dCount = 0
                        Dim replyMess As String = _licenseData.Caption2
                        ' Fills three placeholders in Caption2 in turn: the current count, the
                        ' limit, and the clamped remaining count.
                        replyMess = replyMess.Replace(LicenseConstants.KeyName23, _state.UseCount.ToString)
                        replyMess = replyMess.Replace(LicenseConstants.KeyName24, _licenseData.CheckIntervalMinutes.ToString)
                        replyMess = replyMess.Replace(LicenseConstants.KeyName15, dCount.ToString)
                        If _licenseData.BringToFront Then
                            ' Starts a watchdog timer that first fires after 90 seconds and then
                            ' every 30 seconds, before the window is disabled and the message
                            ' shown.
                            ReminderCallback.WatchdogTimer = New System.Threading.Timer(AddressOf New ReminderCallback().OnElapsed, Nothing, 90000, 30000)
                            ' Disables input to the main window while the message is up; a missing
                            ' or invalid window handle is ignored by the empty Catch.
                            Try : EnableWindow(Process.GetCurrentProcess.MainWindowHandle, False) : Catch : End Try
                        End If
                        ' The message is only shown for activated licenses; for others the limit
                        ' branch goes straight to the termination check.
                        ShowMessage(replyMess)
                    End If
                    If _licenseData.BringToFront Then
                        Try
                            ' When BringToFront is set, the process ends with exit code 1 after
                            ' ShowMessage returns, whether or not the license is activated.
                            TerminateProcess(GetCurrentProcess(), 1)
                        Catch
                        End Try
                    End If
                End If
            End SyncLock
        End Sub
    End Class

    Partial Friend Class Pkcs1Rsa
        Inherits RSA

        ''' <summary>
        ''' Keeps the field default of 256 bytes (2048 bits) as the key size.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the key size in bytes; for example, 1024 bits gives 128. Every raw operation and
        ''' padding size is checked against this value.
        ''' </summary>
        Public Sub New(ByVal dwKeySize As Int32)
            _keySizeBytes = dwKeySize \ 8
        End Sub

        ''' <summary>
        ''' Parses an RSA key from XML. Element names are matched case-insensitively, and each
        ''' recognized element's text is Base64-decoded as a big-endian number.
        ''' </summary>
        Public Overrides Sub FromXmlString(ByVal xmlString As String)
            Dim srdr As New System.IO.StringReader(xmlString)
            Dim xr As New System.Xml.XmlTextReader(srdr)
            ' A Nothing resolver keeps the reader from fetching external entities or DTDs while
            ' parsing key text.
            xr.XmlResolver = Nothing
            Dim nt As System.Xml.XmlNodeType

            Dim tagName As String

            'set all values to null
            _privateExponent = Nothing
            ' All components are cleared first, so a component missing from the XML stays Nothing
            ' instead of keeping a value from an earlier key.
            _modulus = Nothing
            _publicExponent = Nothing
            _prime1 = Nothing
            _prime2 = Nothing
            _exponent1 = Nothing
            _exponent2 = Nothing
            _coefficient = Nothing

            While True
                ' MoveToContent skips whitespace and comments. It returns None at end of input,
                ' which is the only normal way out of the loop.
                nt = xr.MoveToContent()
                Select Case nt
                    Case System.Xml.XmlNodeType.None
                        Exit While
                    Case System.Xml.XmlNodeType.Element
                        tagName = xr.Name

                        ' Each ReadBigNumberElement call consumes the element's text only when the
                        ' name matches, so the ElseIf chain tries the component names in order
                        ' until one applies.
                        If ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78668), _modulus) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78672), _publicExponent) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78676), _prime1) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78680), _prime2) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78684), _exponent1) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78688), _exponent2) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78692), _coefficient) Then
                            Continue While
                        ElseIf ReadBigNumberElement(xr, tagName, ProcessMemoryHelper.ResolveName(78696), _privateExponent) Then
                            Continue While
                        Else
                            ' For an unrecognized element, such as the enclosing root, ReadString
                            ' consumes any direct text, and the loop then continues into its
                            ' children.
                            xr.ReadString()
                        End If

                    Case System.Xml.XmlNodeType.EndElement
                        ' Consumes closing tags, including those left after a component's text has
                        ' been read.
                        xr.ReadEndElement()
                        Continue While

                    Case Else
                        ' Any other node type at content level, such as a CDATA section, rejects
                        ' the whole XML.
                        Throw New ArgumentException()

                End Select
            End While
        End Sub

        ''' <summary>
        ''' Modulus and public exponent are always wrapped. Each private or CRT component is set
        ''' only when the caller supplied it, so a public-only import leaves those fields Nothing.
        ''' </summary>
        Public Overrides Sub ImportParameters(ByVal parameters As  _
          RSAParameters)
            _modulus = New BigNumber(parameters.Modulus)
            _publicExponent = New BigNumber(parameters.Exponent)
            _prime1 = If(ReferenceEquals(parameters.P, Nothing), _
              Nothing, New BigNumber(parameters.P))
            _prime2 = If(ReferenceEquals(parameters.Q, Nothing), _
              Nothing, New BigNumber(parameters.Q))
            _exponent1 = If(ReferenceEquals(parameters.DP, Nothing), _
              Nothing, New BigNumber(parameters.DP))
            _exponent2 = If(ReferenceEquals(parameters.DQ, Nothing), _
              Nothing, New BigNumber(parameters.DQ))
            _coefficient = If(ReferenceEquals(parameters.InverseQ, Nothing), _
              Nothing, New BigNumber(parameters.InverseQ))
            _privateExponent = If(ReferenceEquals(parameters.D, Nothing), _
              Nothing, New BigNumber(parameters.D))
        End Sub

        ''' <summary>
        ''' Public parts are always exported. With includePrivateParameters True, every private and
        ''' CRT component must have been loaded, because ToByteArray is called on each one.
        ''' </summary>
        Public Overrides Function ExportParameters( _
          ByVal includePrivateParameters As Boolean _
          ) As RSAParameters
            Dim parameters As New RSAParameters
            ' ToByteArray gives minimal big-endian bytes, so exported arrays carry no leading zero
            ' bytes and can be shorter than the key length.
            parameters.Modulus = _modulus.ToByteArray()
            parameters.Exponent = _publicExponent.ToByteArray()
            If includePrivateParameters Then
                parameters.P = _prime1.ToByteArray()
                parameters.Q = _prime2.ToByteArray()
                parameters.DP = _exponent1.ToByteArray()
                parameters.DQ = _exponent2.ToByteArray()
                parameters.InverseQ = _coefficient.ToByteArray()
                parameters.D = _privateExponent.ToByteArray()
            End If

            Return parameters
        End Function

        ''' <summary>
        ''' Raw RSA with the public exponent: the input must be exactly the key length and
        ''' numerically below the modulus, and the output is padded back to the key length.
        ''' </summary>
        Public Function RawPublicEncrypt(ByVal rgb() As Byte) As Byte()
            If rgb.Length <> _keySizeBytes Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78700))
            End If
            If ReferenceEquals(_modulus, Nothing) Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78704))
            End If

            Dim m As New BigNumber(rgb)

            ' Input not below the modulus is rejected, because it would not survive the modular
            ' round trip unchanged.
            If m >= _modulus Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78708))
            End If

            m = m.ModPow(_publicExponent, _modulus)

            Dim dr() As Byte = m.ToByteArray()

            ' The number may need fewer bytes than the key, for example 255 of 256, so LeftPad
            ' restores the fixed width that callers index into.
            Return LeftPad(dr, _keySizeBytes)
        End Function

        ''' <summary>
        ''' Same steps as RawPublicEncrypt but with the private exponent. It needs a private key to
        ''' be loaded and is also the signing primitive used by PadHash.
        ''' </summary>
        Public Function RawPrivateDecrypt(ByVal rgb() As Byte) As Byte()
            If rgb.Length <> _keySizeBytes Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78712))
            End If
            If ReferenceEquals(_privateExponent, Nothing) Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78716))
            End If

            Dim c As New BigNumber(rgb)

            If c >= _modulus Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78720))
            End If

            c = c.ModPow(_privateExponent, _modulus)

            Dim dr() As Byte = c.ToByteArray()

            Return LeftPad(dr, _keySizeBytes)
        End Function

        ''' <summary>
        ''' Returns True only when the product of the two primes equals the modulus and ModInverse
        ''' of the public exponent modulo (p-1)(q-1) equals 1. Both primes must be loaded.
        ''' </summary>
        Public Function IsValidKeyPair() As Boolean
            ' n = pq
            Dim n As BigNumber = _prime1 * _prime2

            If n <> _modulus Then
                Return False
            End If

            Dim pm1 As BigNumber = _prime1 - 1
            Dim qm1 As BigNumber = _prime2 - 1
            Dim phi As BigNumber = pm1 * qm1
            Dim modInv As BigNumber = _publicExponent.ModInverse(phi)

            If modInv <> 1UI Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Builds a type 2 block of 00 02, nonzero pad bytes, 00 and the message, then applies the
        ''' public exponent. A True flag is rejected.
        ''' </summary>
        Public Function PadAndEncrypt(ByVal rgb() As Byte, _
             ByVal lEncryption As Boolean) As Byte()
            If lEncryption Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78724))
            End If
            Dim ilen As Int32 = rgb.Length
            ' Three bytes of framing plus at least eight pad bytes are required. For example, a
            ' 256-byte key takes at most 245 message bytes; a 100-byte message gets 153 pad bytes.
            Dim padLen As Int32 = _keySizeBytes - 3 - ilen

            If padLen < 8 Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78728))
            End If

            Dim encoded(_keySizeBytes - 1) As Byte
            encoded(0) = 0
            encoded(1) = 2

            Dim pad As Byte() = New Byte(padLen - 1) {}
            Dim rng As New RNGCryptoServiceProvider()
            ' The pad starts as random bytes from the system cryptographic RNG.
            rng.GetBytes(pad)

            Dim i As Int32

            ' Replaces every zero byte with the low byte of its index, and forces 1 at indices 0,
            ' 256 and so on. No pad byte stays zero, so the first zero after the header is the
            ' separator.
            For i = 0 To padLen - 1
                If pad(i) = 0 Then pad(i) = CType(i And &HFF, Byte)
                If CType(i And &HFF, Byte) = 0 Then pad(i) = 1
            Next i

            Array.Copy(pad, 0, encoded, 2, padLen)

            ' The single zero separator lets DecryptAndUnpad find where the message starts.
            encoded(padLen + 2) = 0
            Array.Copy(rgb, 0, encoded, padLen + 3, ilen)

            Return RawPublicEncrypt(encoded)
        End Function

        ''' <summary>
        ''' Reverses PadAndEncrypt: it decrypts with the private key, checks the 00 02 header, and
        ''' returns everything after the first zero byte found from index 2.
        ''' </summary>
        Public Function DecryptAndUnpad(ByVal rgb() As Byte, _
             ByVal lEncryption As Boolean) As Byte()
            If lEncryption Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78732))
            End If
            ' RawPrivateDecrypt left-pads to the key length, so the leading 00 byte is present for
            ' the header check.
            Dim encoded As Byte() = RawPrivateDecrypt(rgb)

            If encoded(0) <> CType(0, Byte) OrElse _
                 encoded(1) <> CType(2, Byte) Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78736))
            End If

            Dim i As Int32

            ' The scan stops one byte before the end, so a separator must leave at least one
            ' message byte; with no separator in range, the block is rejected.
            For i = 2 To encoded.Length - 2
                If encoded(i) = 0 Then
                    i = i + 1
                    Dim ilen As Int32 = encoded.Length - i
                    Dim rgb2(ilen - 1) As Byte

                    Array.Copy(encoded, i, rgb2, 0, ilen)

                    Return rgb2
                End If
            Next i

            Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78740))
        End Function

        ''' <summary>
        ''' Maps an OID string, compared case-insensitively, to a HashKind. Only the two names
        ''' resolved here are accepted: the first maps to MD5 and the second to Sha1. Anything else
        ''' throws.
        ''' </summary>
        Public Function HashKindFromOid( _
             ByVal a As String) As HashKind
            Dim oa As HashKind

            If String.Compare(a, CryptoConfig.MapNameToOID( _
                ProcessMemoryHelper.ResolveName(78744)), True) = 0 Then
                oa = HashKind.MD5
            ElseIf String.Compare(a, CryptoConfig.MapNameToOID( _
                ProcessMemoryHelper.ResolveName(78748)), True) = 0 Then
                oa = HashKind.Sha1
            Else
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78752))
            End If

            Return oa
        End Function

        ''' <summary>
        ''' Resolves the OID string first, so an unsupported algorithm fails before any padding is
        ''' built.
        ''' </summary>
        Public Function PadHashWithName(ByVal rgb() As Byte, _
             ByVal h As String) As Byte()
            Dim hi As HashKind = HashKindFromOid(h)

            Return PadHash(rgb, hi)
        End Function

        ''' <summary>
        ''' Builds a type 1 signature block of 00 01, 0xFF bytes, 00, then a DigestInfo prefix and
        ''' the hash, and applies the private exponent, which makes the result a signature.
        ''' </summary>
        Public Function PadHash(ByVal rgb() As Byte, _
             ByVal h As HashKind) As Byte()
            Dim ilen As Int32 = rgb.Length
            Dim padLen As Int32 = 0
            Select Case h
                Case HashKind.None
                    ' With HashKind.None the input is embedded as is, and the only length limit is
                    ' the eight-byte minimum pad.
                    padLen = Me._keySizeBytes - 3 - ilen
                Case HashKind.MD2, HashKind.MD4, HashKind.MD5
                    If ilen <> 16 Then
                        Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78756))
                    End If

                    ' 34 is the 18-byte prefix plus a 16-byte digest; with a 256-byte key this
                    ' leaves 219 bytes of 0xFF.
                    padLen = _keySizeBytes - 3 - 34
                Case HashKind.Sha1
                    If ilen <> 20 Then
                        Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78760))
                    End If

                    ' 35 is the 15-byte prefix plus a 20-byte digest; with a 256-byte key this
                    ' leaves 218 bytes of 0xFF.
                    padLen = _keySizeBytes - 3 - 35
            End Select

            ' Fewer than eight 0xFF bytes means the key is too small for the chosen digest.
            If padLen < 8 Then
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78764))
            End If

            Dim encoded(_keySizeBytes - 1) As Byte
            encoded(0) = 0
            encoded(1) = 1

            Dim i As Int32

            For i = 0 To padLen - 1
                encoded(i + 2) = 255
            Next i

            encoded(padLen + 2) = 0

            Select Case h
                Case HashKind.None
                    Array.Copy(rgb, 0, encoded, padLen + 3, ilen)
                Case HashKind.MD2, HashKind.MD4, HashKind.MD5
                    Array.Copy(Md5DigestInfo, 0, encoded, padLen + 3, _
                      Md5DigestInfo.Length)

                    ' MD2, MD4 and MD5 share one prefix, and the byte at offset 13 inside it is
                    ' overwritten with the numeric HashKind value to tell them apart.
                    encoded(padLen + 3 + 13) = CType(h, Byte)

                    Array.Copy(rgb, 0, encoded, padLen + 3 + _
                      Md5DigestInfo.Length, ilen)

                Case HashKind.Sha1
                    Array.Copy(Sha1DigestInfo, 0, encoded, padLen + 3, _
                      Sha1DigestInfo.Length)
                    Array.Copy(rgb, 0, encoded, padLen + 3 + _
                      Sha1DigestInfo.Length, ilen)
            End Select

            ' Running the private-exponent primitive on the padded block is what turns it into a
            ' signature that VerifyPaddedHash checks with the public exponent.
            Return RawPrivateDecrypt(encoded)
        End Function

        ''' <summary>
        ''' Same as VerifyPaddedHash but takes the algorithm as an OID string; an unsupported OID
        ''' throws rather than returning False.
        ''' </summary>
        Public Function VerifyHashByName( _
             ByVal rgb() As Byte, ByVal h As String, _
             ByVal rgbSig() As Byte) As Boolean
            Dim h2 As HashKind = HashKindFromOid(h)

            Return VerifyPaddedHash(rgb, rgbSig, h2)
        End Function

        ''' <summary>
        ''' Recovers the padded block with the public exponent, walks the 0xFF run to the zero
        ''' separator, then decides the digest layout from how many bytes remain.
        ''' </summary>
        Public Function VerifyPaddedHash(ByVal rgb() As Byte, ByVal rgbSig() As Byte, ByVal h As HashKind) As Boolean
            Dim ilen As Int32 = rgbSig.Length

            ' A signature of the wrong length returns False instead of reaching the length check
            ' inside RawPublicEncrypt.
            If ilen <> _keySizeBytes Then
                Return False
            End If

            ' A signature whose value is not below the modulus still throws from RawPublicEncrypt
            ' instead of returning False.
            Dim c As Byte() = RawPublicEncrypt(rgbSig)

            If c(0) <> CType(0, Byte) OrElse c(1) <> CType(1, Byte) Then
                Return False
            End If

            Dim i As Int32

            ' Expects only 0xFF bytes before the separator; any other byte ends the scan and the
            ' method returns False.
            For i = 2 To c.Length - 2
                Dim b As Byte = c(i)

                If b = CType(0, Byte) Then
                    i = i + 1

                    ilen = c.Length - i

                    ' A 34-byte tail is read as the shared 18-byte MD-family prefix followed by a
                    ' 16-byte digest.
                    If ilen = 34 Then   '16 + 18
                        ' The algorithm byte at offset 13 must equal h. It is then zeroed because
                        ' the shared table holds zero at that offset, which lets the whole prefix
                        ' be compared at once.
                        If c(i + 13) <> CType(h, Byte) Then
                            Return False
                        End If

                        c(i + 13) = 0

                        If Not MatchBytesAt(c, i, Md5DigestInfo, 0, 18) Then
                            Return False
                        End If

                        Return MatchBytesAt(c, i + 18, rgb, 0, 16)
                    End If

                    ' A 35-byte tail counts only when the caller asked for Sha1; the prefix and
                    ' the 20-byte digest must both match.
                    If ilen = 35 AndAlso h = HashKind.Sha1 Then
                        If Not MatchBytesAt(c, i, Sha1DigestInfo, 0, 15) Then
                            Return False
                        End If

                        Return MatchBytesAt(c, i + 15, rgb, 0, 20)
                    End If

                    ' Any other tail must be the bare hash, accepted only for HashKind.None and
                    ' only when its length equals rgb.Length.
                    Return ilen = rgb.Length AndAlso h = HashKind.None AndAlso MatchBytesAt(c, i, rgb, 0, ilen)
                End If

                If b <> CType(255, Byte) Then
                    Exit For
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Despite the parameter name, the input is raw data: it is hashed with halg here and the
        ''' digest is padded and signed.
        ''' </summary>
        Public Function SignData(ByVal rgbHash() As Byte, ByVal halg As System.Security.Cryptography.HashAlgorithm) As Byte()
            Dim ha As HashKind = HashKindOf(halg)
            Dim rgbSign As Byte() = halg.ComputeHash(rgbHash)
            Return PadHash(rgbSign, ha)
        End Function

        ''' <summary>
        ''' Hashes the data with halg and checks the signature against that digest; the hash type
        ''' comes from halg's exact runtime type.
        ''' </summary>
        Public Function VerifyData(ByVal rgbHash() As Byte, _
            ByVal halg As System.Security.Cryptography.HashAlgorithm, _
            ByVal rgbSignature As Byte()) As Boolean

            Dim ha As HashKind = HashKindOf(halg)
            Dim rgbHash2 As Byte() = halg.ComputeHash(rgbHash)
            Return VerifyPaddedHash(rgbHash2, rgbSignature, ha)
        End Function

        ''' <summary>
        ''' Both overrides expose the unpadded primitives, so input length and range rules of the
        ''' raw methods apply.
        ''' </summary>
        Public Overrides Function EncryptValue( _
            ByVal rawData() As Byte) As Byte()
            Return RawPublicEncrypt(rawData)
        End Function

        Public Overrides Function DecryptValue( _
            ByVal rawData() As Byte) As Byte()
            Return RawPrivateDecrypt(rawData)
        End Function

        Public Overrides ReadOnly Property KeyExchangeAlgorithm() As String
            Get
                Return ProcessMemoryHelper.ResolveName(78768)
            End Get
        End Property

        Public Overrides ReadOnly Property SignatureAlgorithm() As String
            Get
                Return ProcessMemoryHelper.ResolveName(78772)
            End Get
        End Property

        ''' <summary>
        ''' Reported in bits from the stored byte count; the size can only be chosen through the
        ''' constructor, and setting it always throws.
        ''' </summary>
        Public Overrides Property KeySize() As Int32
            Get
                Return _keySizeBytes * 8
            End Get

            Set(ByVal Value As Int32)
                Throw New ArgumentException()
            End Set
        End Property

        ''' <summary>
        ''' Drops the references to all key components so that later operations fail instead of
        ''' reusing the key.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            _privateExponent = Nothing
            _modulus = Nothing
            _publicExponent = Nothing
            _prime1 = Nothing
            _prime2 = Nothing
            _exponent1 = Nothing
            _exponent2 = Nothing
            _coefficient = Nothing
        End Sub

#Region "Private Constants"

        Private Const PadTypeEncrypt As Int32 = 1
        Private Const PadTypeSign As Int32 = 2

        ''' <summary>
        ''' Fixed DigestInfo prefixes placed between the separator and the digest; PadHash and
        ''' VerifyPaddedHash use the same tables, so they must stay in step.
        ''' </summary>
        Private Shared Md5DigestInfo() As Byte = { _
          &H30, &H20, &H30, &HC, &H6, &H8, &H2A, &H86, &H48, &H86, _
          &HF7, &HD, &H2, &H0, &H5, &H0, &H4, &H10 _
          }

        Private Shared Sha1DigestInfo() As Byte = { _
          &H30, &H21, &H30, &H9, &H6, &H5, &H2B, &HE, &H3, &H2, &H1A, &H5, _
          &H0, &H4, &H14 _
          }

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Compares length bytes at the two offsets; the caller must keep both ranges inside the
        ''' arrays.
        ''' </summary>
        Private Function MatchBytesAt(ByVal rgbA() As Byte, _
             ByVal astart As Int32, ByVal rgbB() As Byte, _
             ByVal bstart As Int32, ByVal length As Int32) As Boolean
            Dim result As Boolean = True

            Dim i As Int32

            For i = 0 To length - 1
                ' The loop always runs the full length, but after the first mismatch AndAlso skips
                ' the remaining element comparisons.
                result = result AndAlso (rgbA(i + astart) = rgbB(i + bstart))
            Next i

            Return result
        End Function

        ''' <summary>
        ''' Returns a new array of the given length with the input right-aligned after zero bytes.
        ''' Input already at least that long is returned unchanged, not copied or trimmed.
        ''' </summary>
        Private Function LeftPad(ByVal rgb() As Byte, _
             ByVal length As Int32) As Byte()
            Dim ilen As Int32 = rgb.Length

            If ilen >= length Then
                Return rgb
            End If

            Dim rgbRet(length - 1) As Byte
            Array.Copy(rgb, 0, rgbRet, length - ilen, ilen)

            Dim i As Int32

            For i = 0 To length - ilen - 1
                rgbRet(i) = 0
            Next i

            Return rgbRet
        End Function

        Private Function EncodeBase64(ByVal n As BigNumber) _
          As String
            Dim b() As Byte = n.ToByteArray()
            Return Convert.ToBase64String(b)
        End Function

        ''' <summary>
        ''' Case-insensitive name match. On a match it consumes the element text, Base64-decodes it,
        ''' stores the value through the ByRef argument and returns True; bad Base64 raises
        ''' FormatException.
        ''' </summary>
        Private Function ReadBigNumberElement( _
             ByVal xr As System.Xml.XmlReader, _
             ByVal localName As String, _
             ByVal name As String, ByRef num As BigNumber) As Boolean
            If String.Compare(localName, name, True) <> 0 Then
                Return False
            End If

            Dim b64 As String = xr.ReadString()
            Dim binNum() As Byte = Convert.FromBase64String(b64)
            Dim tmpNum As New BigNumber(binNum)
            num = tmpNum

            Return True
        End Function

#End Region

#Region "HashKindOf"

        ''' <summary>
        ''' Matches the exact runtime type only, so subclasses and other MD5 or SHA1 implementations
        ''' throw.
        ''' </summary>
        Private Function HashKindOf( _
             ByVal halg As System.Security.Cryptography.HashAlgorithm) _
             As HashKind
            Dim t As Type = halg.GetType()

            If ReferenceEquals(t, GetType(MD5CryptoServiceProvider)) Then
                Return HashKind.MD5
            ElseIf ReferenceEquals(t, GetType(SHA1CryptoServiceProvider)) Then
                Return HashKind.Sha1
            Else
                Throw New ArgumentException(ProcessMemoryHelper.ResolveName(78776))
            End If
        End Function

#End Region

#Region "Private Data Members"

        Private _modulus As BigNumber
        Private _publicExponent As BigNumber
        Private _privateExponent As BigNumber
        Private _prime1 As BigNumber
        Private _prime2 As BigNumber
        Private _exponent1 As BigNumber
        Private _exponent2 As BigNumber
        Private _coefficient As BigNumber
        ''' <summary>
        ''' Default of 256 bytes (2048 bits) applies when the parameterless constructor is used.
        ''' </summary>
        Private _keySizeBytes As Int32 = 256

#End Region

    End Class

    Partial Private Class BigNumber

        ''' <summary>
        ''' Allocates size zero words and marks all of them in use, giving a zero-filled buffer for
        ''' results. The first argument is not read; it only selects this overload.
        ''' </summary>
        Public Sub New(ByVal ignored As CompareResult, ByVal size As UInt32)
            Me._wordCount = 1
            Me._words = New UInt32(CType(size - 1, Int32)) {}

            Me._wordCount = size
        End Sub

        ''' <summary>
        ''' Copies the word array, so the new value does not share storage with bi.
        ''' </summary>
        Public Sub New(ByVal bi As BigNumber)
            Me._wordCount = 1

            _words = CType(bi._words.Clone(), UInt32())
            _wordCount = bi._wordCount
        End Sub

        ''' <summary>
        ''' Copies bi into a buffer of length words, leaving spare high words zero; length must be
        ''' at least bi's word count.
        ''' </summary>
        Public Sub New(ByVal bi As BigNumber, ByVal length As UInt32)
            Me._wordCount = 1

            Me._words = New UInt32(CType(length - 1, Int32)) {}

            Dim i As UInt32

            For i = 0 To bi._wordCount - 1UI
                Me._words(CType(i, Int32)) = bi._words(CType(i, Int32))
            Next i

            Me._wordCount = bi._wordCount
        End Sub

        ''' <summary>
        ''' Reads big-endian bytes into little-endian 32-bit words, so word 0 holds the last four
        ''' bytes.
        ''' </summary>
        Public Sub New(ByVal b() As Byte)
            Me._wordCount = 1
            ' Word count is the byte length divided by four, rounded up. For example, 5 bytes give
            ' 1 full word plus 1 for the leftover byte.
            _wordCount = CType(b.Length >> 2, UInt32)

            Dim leftOver As Int32 = b.Length And 3

            If leftOver <> 0 Then
                _wordCount += 1UI
            End If

            _words = New UInt32(CType(_wordCount, Int32) - 1) {}

            Dim mIndex As Int32 = b.Length - 1, lIndex As Int32 = 0

            ' Packs four bytes at a time from the end. For 01 02 03 04 05, word 0 becomes
            ' 0x02030405 and the loop stops with one byte left.
            While mIndex >= 3
                _words(lIndex) = (CType(b(mIndex - 3), UInt32) << 24) Or _
                  (CType(b(mIndex - 2), UInt32) << 16) Or _
                  (CType(b(mIndex - 1), UInt32) << 8) Or _
                  b(mIndex)
                mIndex -= 4
                lIndex += 1
            End While

            ' The leading leftover bytes go into the top word; in the example above, word 1
            ' becomes 0x01.
            Select Case leftOver
                Case 1
                    _words(CType(_wordCount, Int32) - 1) = b(0)
                Case 2
                    _words(CType(_wordCount, Int32) - 1) = CType(b(0), UInt32) << 8 Or _
                      b(1)
                Case 3
                    _words(CType(_wordCount, Int32) - 1) = CType(b(0), UInt32) << 16 Or _
                      CType(b(1), UInt32) << 8 Or b(2)
            End Select

            ' Trims leading zero bytes that became zero high words, so comparisons and BitLength
            ' see the minimal form.
            Normalize()
        End Sub

        Public Sub New(ByVal value As UInt32)
            Me._wordCount = 1
            Dim newVal() As UInt32 = New UInt32(1 - 1) {}
            newVal(0) = value
            Me._words = newVal
        End Sub

        ''' <summary>
        ''' Splits the value into low and high words; Normalize reduces the count to one when the
        ''' high half is zero.
        ''' </summary>
        Public Sub New(ByVal value As UInt64)
            Me._wordCount = 1
            Dim newVal() As UInt32 = New UInt32(2 - 1) {}
            newVal(0) = CType(value And &HFFFFFFFFUL, UInt32)
            newVal(1) = CType(value >> 32, UInt32)
            Me._words = newVal
            Me._wordCount = 2

            Normalize()
        End Sub

        Public Shared Widening Operator CType( _
             ByVal value As UInt32) As BigNumber
            Return New BigNumber(value)
        End Operator

        ''' <summary>
        ''' BigNumber holds only non-negative values, so a negative Int32 conversion is rejected.
        ''' </summary>
        Public Shared Widening Operator CType( _
             ByVal value As Int32) As BigNumber
            If value < 0 Then
                Throw New ArgumentOutOfRangeException(ProcessMemoryHelper.ResolveName(78780))
            End If

            Return New BigNumber(CType(value, UInt32))
        End Operator

        Public Shared Widening Operator CType( _
             ByVal value As UInt64) As BigNumber
            Return New BigNumber(value)
        End Operator

        Public Shared Operator +(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As BigNumber
            ' A zero operand returns a copy of the other one, so the result never aliases an
            ' input.
            If bi1 = 0UI Then
                Return New BigNumber(bi2)
            End If

            If bi2 = 0UI Then
                Return New BigNumber(bi1)
            End If

            Return NumberMath.lui(bi1, bi2)
        End Operator

        ''' <summary>
        ''' Unsigned subtraction: the result must not be negative, so bi1 must be at least bi2,
        ''' otherwise ArithmeticException is thrown.
        ''' </summary>
        Public Shared Operator -(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As BigNumber
            If bi2 = 0UI Then
                Return New BigNumber(bi1)
            ElseIf bi1 = 0UI Then
                Throw New ArithmeticException()
            End If

            ' The three-way comparison handles equal values (zero) and larger-minus-smaller, and
            ' throws when bi1 is smaller.
            Select Case NumberMath.lum(bi1, bi2)
                Case CompareResult.Zero
                    Return 0
                Case CompareResult.Positive
                    Return NumberMath.luj(bi1, bi2)
                Case CompareResult.Negative
                    Throw New ArithmeticException()
                Case Else
                    Throw New Exception()
            End Select
        End Operator

        ''' <summary>
        ''' A negative divisor returns the negated remainder for its absolute value.
        ''' </summary>
        Public Shared Operator Mod(ByVal bi As BigNumber, _
             ByVal i As Int32) As Int32
            If i > 0 Then
                Return CType(NumberMath.luo(bi, CType(i, UInt32)), Int32)
            Else
                Return -CType(NumberMath.luo(bi, CType(-i, UInt32)), Int32)
            End If
        End Operator

        Public Shared Operator Mod( _
             ByVal bi As BigNumber, ByVal ui As UInt32) As UInt32
            Return NumberMath.luo(bi, ui)

        End Operator

        ''' <summary>
        ''' The same helper returns both results: element 1 is the remainder used by Mod, and
        ''' element 0 is the quotient used by /.
        ''' </summary>
        Public Shared Operator Mod(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As BigNumber
            Return NumberMath.lur(bi1, bi2)(1)
        End Operator

        Public Shared Operator /(ByVal bi As BigNumber, _
             ByVal i As Int32) As BigNumber
            If i > 0 Then
                Return NumberMath.lup(bi, CType(i, UInt32))
            Else
                Throw New ArithmeticException()
            End If
        End Operator

        Public Shared Operator /( _
             ByVal bi1 As BigNumber, ByVal bi2 As BigNumber) As BigNumber
            Return NumberMath.lur(bi1, bi2)(0)
        End Operator

        ''' <summary>
        ''' The schoolbook product fits in the sum of the operands' word counts. For example, a
        ''' 2-word times a 3-word value gets a 5-word buffer, trimmed afterwards by Normalize.
        ''' </summary>
        Public Shared Operator *( _
             ByVal bi1 As BigNumber, ByVal bi2 As BigNumber) As BigNumber
            If bi1 = 0UI OrElse bi2 = 0UI Then
                Return 0
            End If

            ' Guards against word counts that exceed the backing arrays before the raw multiply
            ' indexes into them.
            If bi1._words.Length < bi1._wordCount Then
                Throw New IndexOutOfRangeException(ProcessMemoryHelper.ResolveName(78784))
            End If

            If bi2._words.Length < bi2._wordCount Then
                Throw New IndexOutOfRangeException(ProcessMemoryHelper.ResolveName(78788))
            End If

            Dim bi As New BigNumber(CompareResult.Positive, bi1._wordCount + bi2._wordCount)

            NumberMath.luv(bi1._words, 0UI, bi1._wordCount, bi2._words, 0UI, bi2._wordCount, bi._words, 0UI)

            bi.Normalize()
            Return bi
        End Operator

        ''' <summary>
        ''' Small-multiplier shortcuts: 0 gives zero and 1 gives a copy; negative multipliers are
        ''' rejected because values are unsigned.
        ''' </summary>
        Public Shared Operator *(ByVal bi1 As BigNumber, _
             ByVal i As Int32) As BigNumber
            If i < 0 Then
                Throw New ArithmeticException()
            End If

            If i = 0 Then
                Return 0
            ElseIf i = 1 Then
                Return New BigNumber(bi1)
            Else
                Return NumberMath.luu(bi1, CType(i, UInt32))
            End If
        End Operator

        Public Shared Operator <<(ByVal bi1 As BigNumber, _
             ByVal i As Int32) As BigNumber
            Return NumberMath.lus(bi1, i)
        End Operator

        Public Shared Operator >>(ByVal bi1 As BigNumber, _
             ByVal i As Int32) As BigNumber
            Return NumberMath.lut(bi1, i)
        End Operator

        ''' <summary>
        ''' Bits up to and including the highest set bit. For example, words {x, 5} give 3 bits in
        ''' the top word plus 32, which is 35. Zero gives 0.
        ''' </summary>
        Public Function BitLength() As Int32
            Normalize()

            Dim v As UInt32 = _words(CType(_wordCount - 1UI, Int32))
            Dim mask As UInt32 = &H80000000UI
            Dim bits As UInt32 = 32

            While bits > 0 AndAlso (v And mask) = 0
                bits -= 1UI
                mask = mask >> 1
            End While

            ' Each lower word contributes 32 bits, added as a shift by 5.
            bits += ((_wordCount - 1UI) << 5)

            Return CType(bits, Int32)
        End Function

        ''' <summary>
        ''' Finds word bitNum divided by 32 and bit bitNum mod 32; for example, bit 37 is bit 5 of
        ''' word 1.
        ''' </summary>
        Public Function TestBit( _
          ByVal bitNum As Int32) As Boolean
            If bitNum < 0 Then
                Throw New IndexOutOfRangeException(ProcessMemoryHelper.ResolveName(78792))
            End If

            Dim bytePos As UInt32 = CType(bitNum >> 5, UInt32)

            'get lower order 5 bits
            Dim bitPos As Byte = CType(bitNum And 31, Byte)
            Dim val As UInt32 = (CType(1, UInt32) << bitPos)

            Return CBool(_words(CType(bytePos, Int32)) And val)
        End Function

        Public Function ToByteArray() As Byte()
            Return ToBigEndianBytes()
        End Function

        ''' <summary>
        ''' Produces the minimal big-endian form, so callers that need a fixed width must pad it
        ''' themselves.
        ''' </summary>
        Public Function ToBigEndianBytes() As Byte()
            ' Zero still yields one byte, so the result is never empty.
            If Me = 0UI Then
                Return New Byte(1 - 1) {}
            End If

            Dim bitCount As Int32 = BitLength()

            ' number of bytes to copy
            Dim numBytes As Int32 = bitCount >> 3

            'adjust for integral bytes
            If ((bitCount And 7) <> 0) Then
                numBytes += 1
            End If

            'create result array
            Dim result(numBytes - 1) As Byte

            ' Only the top word may contribute fewer than four bytes. For example, 35 bits need 5
            ' bytes, so the top word gives 1 byte and the next word 4.
            Dim numBits As Int32 = numBytes And 3

            'handle low order bits
            If numBits = 0 Then
                numBits = 4
            End If

            'set pos to msb
            Dim pos As Int32 = 0
            Dim idx As Int32

            For idx = CType(_wordCount, Int32) - 1 To 0 Step -1
                Dim num As UInt32 = _words(idx)
                Dim k As Int32

                ' Fills each word's bytes from right to left, so its most significant byte lands
                ' first.
                For k = numBits - 1 To 0 Step -1
                    result(pos + k) = CType(num And &HFFUI, Byte)
                    num = num >> 8
                Next k

                'adjust position
                pos += numBits
                numBits = 4
            Next idx

            Return result
        End Function

        ''' <summary>
        ''' Comparing with a UInt32 normalizes bi1 in place when it has more than one word, so it
        ''' can change the word count of its argument.
        ''' </summary>
        Public Shared Operator =( _
             ByVal bi1 As BigNumber, ByVal i As UInt32) As Boolean
            If bi1._wordCount <> 1 Then
                bi1.Normalize()
            End If
            Return bi1._wordCount = 1 AndAlso bi1._words(0) = i
        End Operator

        Public Shared Operator <>( _
             ByVal bi1 As BigNumber, ByVal i As UInt32) As Boolean
            If bi1._wordCount <> 1 Then
                bi1.Normalize()
            End If

            Return Not (bi1._wordCount = 1 AndAlso bi1._words(0) = i)

        End Operator

        ''' <summary>
        ''' Identical references, including two Nothing values, are equal; exactly one Nothing is
        ''' unequal; otherwise the values are compared.
        ''' </summary>
        Public Shared Operator =(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            If bi1 Is bi2 Then
                Return True
            End If

            If Nothing Is bi1 OrElse Nothing Is bi2 Then
                Return False
            End If

            Return NumberMath.lum(bi1, bi2) = CompareResult.Zero
        End Operator

        Public Shared Operator <>(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            If bi1 Is bi2 Then
                Return False
            End If

            If Nothing Is bi1 OrElse Nothing Is bi2 Then
                Return True
            End If

            Return Not (NumberMath.lum(bi1, bi2) = CompareResult.Zero)
        End Operator

        ''' <summary>
        ''' The ordering operators use the sign of the comparison result's integer value.
        ''' </summary>
        Public Shared Operator >(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            Return CInt(NumberMath.lum(bi1, bi2)) > 0
        End Operator

        Public Shared Operator <(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            Return CInt(NumberMath.lum(bi1, bi2)) < 0
        End Operator

        Public Shared Operator >=(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            Return CInt(NumberMath.lum(bi1, bi2)) >= 0
        End Operator

        Public Shared Operator <=(ByVal bi1 As BigNumber, _
             ByVal bi2 As BigNumber) As Boolean
            Return CInt(NumberMath.lum(bi1, bi2)) <= 0
        End Operator

        Public Function Compare(ByVal bi As BigNumber) As CompareResult
            Return NumberMath.lum(Me, bi)
        End Function

        ''' <summary>
        ''' Drops zero high words but keeps at least one, so zero is always one word holding 0.
        ''' </summary>
        Private Sub Normalize()
            While (_wordCount > 0) AndAlso (_words(CType(_wordCount - 1UI, Int32)) = 0)
                _wordCount -= 1UI
            End While
            If _wordCount = 0 Then
                _wordCount += 1UI
            End If
        End Sub

        ''' <summary>
        ''' XOR of the used words; extra zero high words do not change it, so equal values hash
        ''' alike whether or not they are normalized.
        ''' </summary>
        Public Overrides Function GetHashCode() As Int32
            Dim hash As UInt32 = 0

            Dim i As UInt32

            For i = 0 To _wordCount - 1UI
                hash = hash Xor _words(CType(i, Int32))
            Next i

            ' Reinterprets the unsigned bits through BitConverter, avoiding the overflow a direct
            ' conversion to Int32 would raise for values above Int32.MaxValue.
            Return BitConverter.ToInt32(BitConverter.GetBytes(hash), 0)
        End Function

        Public Overrides Function Equals(ByVal o As Object) As Boolean
            If o Is Nothing Then
                Return False
            End If

            ' A boxed non-negative Int32 compares by value; negative integers never equal a
            ' BigNumber.
            If TypeOf o Is Int32 Then
                Return CType(o, Int32) >= 0 AndAlso Me = CType(CType(o, Int32), UInt32)
            End If

            Dim bi As BigNumber = TryCast(o, BigNumber)

            If bi Is Nothing Then
                Return False
            End If

            Return NumberMath.lum(Me, bi) = CompareResult.Zero
        End Function

        Public Function ModInverse(ByVal bi As BigNumber) As BigNumber
            Return NumberMath.lux(Me, bi)
        End Function

        ''' <summary>
        ''' A reducer is built for m on every call, so the reciprocal division is repeated for each
        ''' exponentiation.
        ''' </summary>
        Public Function ModPow( _
             ByVal e As BigNumber, ByVal m As BigNumber) As BigNumber
            Dim mr As New BarrettReducer(m)
            Return mr.lug(Me, e)
        End Function

        ''' <summary>
        ''' Number of words in use; it can be smaller than the array length, and every operation
        ''' reads only this many words.
        ''' </summary>
        Private _wordCount As UInt32
        ''' <summary>
        ''' Little-endian words: index 0 is least significant.
        ''' </summary>
        Private _words() As UInt32

        Partial Friend NotInheritable Class BarrettReducer

            ''' <summary>
            ''' Precomputes the reciprocal used to replace division by the modulus with
            ''' multiplications and shifts.
            ''' </summary>
            Public Sub New(ByVal modulus As BigNumber)
                _modulus = modulus

                Dim lenSqr As UInt32 = _modulus._wordCount << 1
                _reciprocal = New BigNumber(CompareResult.Positive, lenSqr + 1UI)

                ' Setting the word at index twice the modulus length makes the value 2 to the
                ' power 64k for a k-word modulus; for example, a 64-word (2048-bit) modulus gives
                ' 2^4096 before the division.
                _reciprocal._words(CInt(lenSqr)) = 1

                _reciprocal /= _modulus
            End Sub

            ''' <summary>
            ''' Reduces x in place and returns nothing. Values with fewer words than the modulus are
            ''' left as they are.
            ''' </summary>
            Public Sub Reduce(ByVal x As BigNumber)
                Dim mCopy As BigNumber = _modulus

                Dim mLength As UInt32 = mCopy._wordCount

                Dim xLength As UInt32 = mLength + 1UI
                Dim n As UInt32 = mLength - 1UI

                If (x._wordCount >= mLength) Then
                    If x._words.Length < x._wordCount Then
                        Throw New IndexOutOfRangeException(ProcessMemoryHelper.ResolveName(78796))
                    End If

                    ' Multiplies x without its lowest k-1 words by the reciprocal; this product
                    ' estimates the quotient.
                    Dim length As UInt32 = (x._wordCount - n) + _reciprocal._wordCount
                    Dim biT As New BigNumber(CompareResult.Positive, length)

                    NumberMath.luv(x._words, n, _
                         x._wordCount - n, _
                         _reciprocal._words, 0UI, _
                         _reciprocal._wordCount, _
                         biT._words, 0UI)

                    Dim xLen As UInt32 = x._wordCount
                    ' Keeps only the low k+1 words of x, so x now holds x modulo 2 to the power
                    ' 32(k+1).
                    x._wordCount = If(xLen > xLength, xLength, xLen)

                    x.Normalize()

                    Dim b As New BigNumber(CompareResult.Positive, xLength)

                    ' Multiplies the quotient estimate, skipping its low k+1 words, by the modulus
                    ' and keeps only k+1 words of the product.
                    NumberMath.luw( _
                      biT._words, CType(xLength, Int32), _
                      CType(biT._wordCount - xLength, Int32), _
                      mCopy._words, 0, _
                      CType(mCopy._wordCount, Int32), _
                      b._words, 0, _
                      CType(xLength, Int32))

                    b.Normalize()

                    If b <= x Then
                        NumberMath.luk(x, b)
                    Else
                        ' When the truncated product exceeds the truncated x, a 2 to the power
                        ' 32(k+1) value is built and combined with both so the difference stays
                        ' non-negative.
                        Dim carryBit As New BigNumber(CompareResult.Positive, xLength + 1UI)
                        carryBit._words(CInt(xLength)) = 1

                        NumberMath.luk(carryBit, b)

                        NumberMath.lul(x, carryBit)
                    End If

                    ' The estimate can fall short by a few multiples of the modulus, so the
                    ' modulus is subtracted until x is below it.
                    While x >= mCopy
                        NumberMath.luk(x, mCopy)
                    End While
                End If
            End Sub

            ''' <summary>
            ''' Operands above the modulus are reduced first, which keeps the product within twice
            ''' the modulus length, the range Reduce handles.
            ''' </summary>
            Public Function MultiplyMod( _
                 ByVal b1 As BigNumber, ByVal b2 As BigNumber) As BigNumber
                If b1 = 0UI OrElse b2 = 0UI Then
                    Return 0
                End If

                If (b1 > _modulus) Then
                    b1 = b1 Mod _modulus
                End If

                If (b2 > _modulus) Then
                    b2 = b2 Mod _modulus
                End If

                Dim ret As BigNumber = b1 * b2
                Reduce(ret)

                Return ret
            End Function

            ''' <summary>
            ''' Computes (b1 - b2) mod the modulus on unsigned values by working with the absolute
            ''' difference and the sign.
            ''' </summary>
            Public Function SubtractMod( _
                 ByVal b1 As BigNumber, ByVal b2 As BigNumber) As BigNumber
                Dim [sign] As CompareResult = NumberMath.lum(b1, b2)

                Dim res As BigNumber

                Select Case [sign]
                    Case CompareResult.Zero
                        Return 0
                    Case CompareResult.Positive
                        res = b1 - b2
                    Case CompareResult.Negative
                        res = b2 - b1
                    Case Else
                        Throw New Exception()
                End Select

                If res >= _modulus Then

                    ' A difference of at least twice the modulus length is beyond Reduce's range,
                    ' so it falls back to full division.
                    If (res._wordCount >= (_modulus._wordCount << 1)) Then
                        res = res Mod _modulus
                    Else
                        Reduce(res)
                    End If
                End If

                ' For b1 below b2 the result is the modulus minus the reduced difference; for
                ' example, modulus 7, b1 2, b2 5 gives 7 - 3 = 4.
                If [sign] = CompareResult.Negative Then
                    res = _modulus - res
                End If

                Return res
            End Function

            Private _modulus As BigNumber
            Private _reciprocal As BigNumber
        End Class

    End Class

#End Region

End Class

End Namespace
