' Enforces a usage-count trial limit and supplies RSA and multi-word integer arithmetic.
' ActivationTimer.SaveTrialState runs under a shared lock. It raises a usage counter, reports it
' to the host service and writes the encrypted trial state to the registry and to two files. Once
' the configured limit is reached it marks the license expired, finalizes any pending activation
' or trial, and may warn the user and end the process. RsaCipher does RSA on fixed-width blocks of
' _keyByteSize bytes with PKCS#1 v1.5 block layouts for encryption and signatures, keeping every
' key component as a BigInteger. BigInteger stores unsigned values as little-endian 32-bit words,
' hands most arithmetic to BigIntegerMath, and its nested ModulusCache precomputes a reciprocal
' for modular exponentiation.
Imports Reports
Imports System
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Reflection
Namespace Global.Licensing
Partial Class LicenseBridge
    Inherits LicenseProvider
    Partial Private Class ActivationTimer
        ''' <summary>
        ''' Disposed by SaveTrialState once the usage limit is reached, so it stops firing after
        ''' expiry.
        ''' </summary>
        Friend _timer As Threading.Timer
        ''' <summary>
        ''' Supplies the usage limit (CacheMinutes, compared against the usage count), the expiry
        ''' message template and the ShowExpiryMessage and TerminateOnExpiry switches.
        ''' </summary>
        Dim _policy As LicenseOptions
        ''' <summary>
        ''' Trial state whose UsageCount goes up on every call and whose Encrypt output is what gets
        ''' persisted.
        ''' </summary>
        Dim _trialState As CipherContext
        ''' <summary>
        ''' Only its assembly's file location is used, to choose the directory for the data-file
        ''' copy of the trial state.
        ''' </summary>
        Dim _assemblyType As Type
        ''' <summary>
        ''' Key and salt passed to every _trialState.Encrypt call, so all three stored copies are
        ''' encrypted with the same pair.
        ''' </summary>
        Dim _privateKey As Byte()
        Dim _salt As Byte()
        ''' <summary>
        ''' The single Object parameter fits the Threading.TimerCallback shape and is never read.
        ''' Everything runs under LicenseLock, so concurrent calls cannot interleave the increment,
        ''' the three writes and the expiry check. Enter sits outside the Try, so Exit only runs
        ''' once the lock is actually held.
        ''' </summary>
        Friend Sub SaveTrialState(ByVal state As Object)
            Threading.Monitor.Enter(LicenseLock)
            Try
                ' The count is raised before anything is saved, so each call uses up one unit even
                ' if every write below fails.
                _trialState.UsageCount += 1
                ' The host sees the new count before any persistence is attempted.
                Host.HostService.GetInstance().SetUsageCount(_trialState.UsageCount)
                Try
                    ' The registry copy lives under a base path plus a subkey name built from
                    ' HardwareId.
                    Dim basePath As String = RegistryPaths.SettingKey01
                    Dim subPath As String = HardwareId & Resources2.StringTable.GetString2(391716)
                    Dim regKey As RegistryKey
                    ' Hive choice, repeated before each open: HKCU normally, HKLM when
                    ' IsLegacyWindows returns True.
                    regKey = Registry.CurrentUser
                    If IsLegacyWindows() Then
                        regKey = Registry.LocalMachine
                    End If
                    ' Opened read-only only to test whether the key exists; a missing key is
                    ' created, and the key is then reopened writable below because a read-only
                    ' handle cannot be written.
                    Dim subky As RegistryKey = regKey.OpenSubKey(basePath & subPath, False)
                    If subky Is Nothing Then
                        regKey = Registry.CurrentUser
                        If IsLegacyWindows() Then
                            regKey = Registry.LocalMachine
                        End If
                        subky = regKey.CreateSubKey(basePath & subPath)
                    End If
                    regKey = Registry.CurrentUser
                    If IsLegacyWindows() Then
                        regKey = Registry.LocalMachine
                    End If
                    subky = regKey.OpenSubKey(basePath & subPath, True)
                    If subky IsNot Nothing Then
                        ' Overwrites the previous encrypted state stored under this value name.
                        subky.SetValue(Resources2.StringTable.GetString2(391720), _trialState.Encrypt(_privateKey, _salt))
                        subky.Close()
                    End If
                Catch ex As Exception
                End Try
                ' Each storage location has its own Try with an empty Catch, so a failure in one
                ' location skips only that copy and the limit check still runs.
                Try
                    ' Location is empty for assemblies that have no file path, and the file must
                    ' exist before its directory is used for the second copy.
                    If _assemblyType.Assembly.Location.ToString.Length > 0 Then
                        If File.Exists(_assemblyType.Assembly.Location.ToString) Then
                            ' The data-file copy is keyed by MachineId, while the registry copy
                            ' uses HardwareId.
                            SaveDataFile(Path.GetDirectoryName(_assemblyType.Assembly.Location.ToString), MachineId, _trialState.Encrypt(_privateKey, _salt))
                        End If
                    End If
                Catch ex As Exception
                End Try
                Try
                    ' Third copy: a file named by SettingKey03 plus MachineId under the common
                    ' application data folder. It is created or truncated on each call and holds
                    ' the UTF-16 (Encoding.Unicode) bytes of the encrypted string.
                    Dim fs As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & RegistryPaths.SettingKey03 & MachineId, FileMode.Create, FileAccess.ReadWrite)
                    Dim bytTemp() As Byte = System.Text.Encoding.Unicode.GetBytes(_trialState.Encrypt(_privateKey, _salt))
                    fs.Write(bytTemp, 0, bytTemp.Length)
                    fs.Close()
                Catch ex As Exception
                End Try

                ' Any call at or past the limit enters the expiry branch; with a limit of 30, the
                ' thirtieth call is the first to do so.
                If _trialState.UsageCount >= _policy.CacheMinutes Then
                    ' Marks the host license expired, then closes out whichever of the
                    ' pending-activation or trial states is current, each finalized with the
                    ' host's stored license key.
                    Host.HostService.GetInstance().SetLicenseDetails(Host.LicenseDetails.Expired)
                    If Host.HostService.GetInstance().GetActivationState() = Host.ActivationState.Pending Then
                        Host.HostService.GetInstance().FinalizeActivation(Host.HostService.GetInstance().GetLicenseKey())
                    End If
                    If Host.HostService.GetInstance().GetActivationState() = Host.ActivationState.Trial Then
                        Host.HostService.GetInstance().FinalizeTrial(Host.HostService.GetInstance().GetLicenseKey())
                    End If

                    ' Stops the timer so no further ticks add uses after expiry.
                    _timer.Dispose()
                    If _policy.ShowExpiryMessage Then
                        ' Remaining uses are clamped at zero: a limit of 30 with a count of 32
                        ' gives -2, which is shown as 0.
                        Dim remaining As Integer = _policy.CacheMinutes - _trialState.UsageCount
                        If remaining < 0 Then remaining = 0
                        Dim message As String = _policy.ExpiryMessage
                        ' Three placeholders in the template, named by SettingKey23, SettingKey24
                        ' and SettingKey15, are replaced with the used count, the limit and the
                        ' remaining count.
                        message = message.Replace(RegistryPaths.SettingKey23, _trialState.UsageCount.ToString)
                        message = message.Replace(RegistryPaths.SettingKey24, _policy.CacheMinutes.ToString)
                        message = message.Replace(RegistryPaths.SettingKey15, remaining.ToString)
                        If _policy.TerminateOnExpiry Then
                            ' When the process is to end, a second timer is started first,
                            ' targeting ActivationTimerTarget.OnTimer, with its first tick after
                            ' 90 seconds and later ticks every 30 seconds. The main window is
                            ' disabled so it takes no input while the message is up, and a failure
                            ' to disable it is ignored.
                            ActivationTimerTarget.activationTimer = New System.Threading.Timer(AddressOf New LicenseBridge.ActivationTimerTarget().OnTimer, Nothing, 90000, 30000)
                            Try
                                EnableWindow(Process.GetCurrentProcess.MainWindowHandle, False)
                            Catch
                            End Try
                        End If
                        ShowMessage(message)
                    End If
                    ' Termination happens after ShowMessage returns and ends the process with exit
                    ' code 1 through the Win32 call, without further managed cleanup.
                    If _policy.TerminateOnExpiry Then
                        Try
                            TerminateProcess(GetCurrentProcess(), 1)
                        Catch
                        End Try
                    End If
                End If
            Finally
                ' Releasing the lock in Finally keeps LicenseLock from staying held when an
                ' unguarded step, such as a host call or the message, throws.
                Threading.Monitor.Exit(LicenseLock)
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' The LicenseProvider attribute names LicenseBridge, so LicenseManager.Validate on this type
    ''' asks LicenseBridge for a license and throws LicenseException when none is granted.
    ''' </summary>
    <LicenseProvider(GetType(LicenseBridge))> _
    Private Class LicenseValidatorAttribute
        Private Sub ValidateLicense()
            LicenseManager.Validate(GetType(LicenseValidatorAttribute))
        End Sub
    End Class

    ''' <summary>
    ''' Minimal License for the licensing framework: LicenseKey returns the text given at
    ''' construction, and Dispose has nothing to release.
    ''' </summary>
    Private Class LicenseInstance
        Inherits License
        Private _owner As Object
        Private _licenseText As String

        Public Sub New(ByVal owner As Object, ByVal licenseText As String)
            _owner = owner
            _licenseText = licenseText
        End Sub

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return _licenseText
            End Get
        End Property

        Public Overrides Sub Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' RSA over this file's BigInteger with a fixed block size in bytes. EncryptRaw applies the
    ''' public exponent and DecryptRaw the private one, and the padding, signing and verifying
    ''' methods are all built on those two.
    ''' </summary>
    Friend Class RsaCipher
        Inherits RSA
        Public Sub New()
            MyBase.New()
            ' The default block size is 256 bytes, a 2048-bit key.
            _keyByteSize = 256
        End Sub
        Public Sub New(ByVal keySize As Integer)
            MyBase.New()
            ' The size is given in bits and stored in bytes by integer division, so 1024 gives 128
            ' and any remainder below 8 bits is dropped.
            _keyByteSize = keySize \ 8
        End Sub
        Public Overrides Sub FromXmlString(ByVal xmlString As String)
            ' Element names are matched against strings from the string table, and each recognised
            ' element's text is base64-decoded into its component. DTDs are ignored and no
            ' resolver is set, so no external resources are fetched.
            Dim stringReader As New StringReader(xmlString)
            Dim reader As New XmlTextReader(stringReader)
            reader.DtdProcessing = DtdProcessing.Ignore
            reader.XmlResolver = Nothing
            ' Every component is reset first, so an element missing from the XML leaves that
            ' component Nothing instead of a value from an earlier key.
            _modulus = CType(Nothing, BigInteger)
            _exponent = CType(Nothing, BigInteger)
            _primeP = CType(Nothing, BigInteger)
            _primeQ = CType(Nothing, BigInteger)
            _exponentP = CType(Nothing, BigInteger)
            _exponentQ = CType(Nothing, BigInteger)
            _inverseQ = CType(Nothing, BigInteger)
            _privateExponent = CType(Nothing, BigInteger)
            Dim nodeType As XmlNodeType
            Dim elementName As String
            While True
                ' MoveToContent skips whitespace and declarations; it returns None at end of
                ' input, which ends the loop.
                nodeType = reader.MoveToContent()
                Select Case nodeType
                    Case XmlNodeType.None
                        Exit While
                    Case XmlNodeType.Element
                        elementName = reader.Name
                        ' Names are compared case-insensitively; on a match ReadXmlBigInteger has
                        ' already consumed the element's text, so the loop moves straight on.
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391724), _modulus) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391728), _exponent) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391732), _primeP) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391736), _primeQ) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391740), _exponentP) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391744), _exponentQ) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391748), _inverseQ) Then
                            Continue While
                        End If
                        If ReadXmlBigInteger(reader, elementName, Resources2.StringTable.GetString2(391752), _privateExponent) Then
                            Continue While
                        End If
                        ' An element matching none of the names has its text read and discarded.
                        reader.ReadString()
                    Case XmlNodeType.EndElement
                        reader.ReadEndElement()
                    Case Else
                        ' Any other node type at this point makes the input unusable for this
                        ' parser.
                        Throw New ArgumentException()
                End Select
            End While
        End Sub
        Public Overrides Sub ImportParameters(ByVal parameters As RSAParameters)
            ' Modulus and Exponent are required, because a Nothing array fails in the byte-array
            ' constructor. The private components are optional and stay Nothing when absent.
            _modulus = New BigInteger(parameters.Modulus)
            _exponent = New BigInteger(parameters.Exponent)
            _primeP = If(Not ReferenceEquals(parameters.P, Nothing), New BigInteger(parameters.P), CType(Nothing, BigInteger))
            _primeQ = If(Not ReferenceEquals(parameters.Q, Nothing), New BigInteger(parameters.Q), CType(Nothing, BigInteger))
            _exponentP = If(Not ReferenceEquals(parameters.DP, Nothing), New BigInteger(parameters.DP), CType(Nothing, BigInteger))
            _exponentQ = If(Not ReferenceEquals(parameters.DQ, Nothing), New BigInteger(parameters.DQ), CType(Nothing, BigInteger))
            _inverseQ = If(Not ReferenceEquals(parameters.InverseQ, Nothing), New BigInteger(parameters.InverseQ), CType(Nothing, BigInteger))
            _privateExponent = If(Not ReferenceEquals(parameters.D, Nothing), New BigInteger(parameters.D), CType(Nothing, BigInteger))
        End Sub
        Public Overrides Function ExportParameters(ByVal includePrivateParameters As Boolean) As RSAParameters
            Dim parameters As New RSAParameters()
            ' ToBytes strips leading zeros, so exported arrays can be shorter than the block size.
            ' Exporting private parameters needs all six private components loaded, or ToBytes is
            ' called on Nothing.
            parameters.Modulus = _modulus.ToBytes()
            parameters.Exponent = _exponent.ToBytes()
            If includePrivateParameters Then
                parameters.P = _primeP.ToBytes()
                parameters.Q = _primeQ.ToBytes()
                parameters.DP = _exponentP.ToBytes()
                parameters.DQ = _exponentQ.ToBytes()
                parameters.InverseQ = _inverseQ.ToBytes()
                parameters.D = _privateExponent.ToBytes()
            End If
            Return parameters
        End Function
        ' WRITE THE ASYMMETRIC ENCRYPTION/DECRYPTION PRIMITIVES AS
        '    SPECIFIED IN PKCS#1
        ' Inputs:
        '    Plaintext/Ciphertext, Key exponent, Key modulus
        '
        ' Outputs:
        '    Plaintext (encryption), Ciphertext (decryption)
        Public Function EncryptRaw(ByVal data As Byte()) As Byte()
            ' Input must be exactly one block. The result is left-padded with zeros back to the
            ' block width because ToBytes drops leading zero bytes: a result with a zero top byte
            ' comes back as 255 bytes and is padded to 256.
            If data.Length <> _keyByteSize Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391756))
            End If
            If ReferenceEquals(_modulus, Nothing) Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391760))
            End If
            Dim value As New BigInteger(data)
            ' Read as a big-endian integer, the block must be below the modulus, or it would not
            ' round-trip through the modular power.
            If value >= _modulus Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391764))
            End If
            ' Each ModPow call builds its own ModulusCache for the modulus.
            value = value.ModPow(_exponent, _modulus)
            Dim result() As Byte = value.ToBytes()
            Return PadLeft(result, _keyByteSize)
        End Function
        Public Function DecryptRaw(ByVal data As Byte()) As Byte()
            If data.Length <> _keyByteSize Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391768))
            End If
            ' Only the private exponent D is used; the CRT components are not needed here.
            If ReferenceEquals(_privateExponent, Nothing) Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391772))
            End If
            Dim value As New BigInteger(data)
            If value >= _modulus Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391776))
            End If
            value = value.ModPow(_privateExponent, _modulus)
            Dim result() As Byte = value.ToBytes()
            Return PadLeft(result, _keyByteSize)
        End Function
        ' WRITE OPERATIONS TO CHECK PRIVATE KEY CONSISTENCY
        '   Returns true if consistent, false if not.
        ' Inputs:
        '    Private key components (E,N,P,Q,DP,DQ,InverseQ,D)
        Public Function IsValidKeyPair() As Boolean
            ' Checks that P times Q gives the modulus, then that the exponent's modular inverse
            ' over (P-1)(Q-1) equals 1; any other inverse returns False. P and Q must be loaded.
            Dim product As BigInteger = _primeP * _primeQ
            If product <> _modulus Then
                Return False
            End If
            Dim pMinusOne As BigInteger = _primeP - CType(1, BigInteger)
            Dim qMinusOne As BigInteger = _primeQ - CType(1, BigInteger)
            Dim phi As BigInteger = pMinusOne * qMinusOne
            Dim inverse As BigInteger = _exponent.ModularInverse(phi)
            If inverse <> 1UI Then
                Return False
            End If
            Return True
        End Function
        ' WRITE ENCODE/DECODE OPERATIONS FOR System.Security.Cryptography.RSA
        ' Inputs:   Plaintext/Ciphertext; boolean padding choice
        ' Outputs:  Ciphertext/Plaintext using padding as per PKCS#1v2
        '
        ' Padding is performed using PKCS#1 v 2 EME-PKCS1-v1_5
        ' mechanism. See section 7.3 of PKCS-#1 v2 for details.
        '
        Public Function PadForEncryption(ByVal data As Byte(), ByVal useOaep As Boolean) As Byte()
            ' Only PKCS#1 v1.5 is available, and asking for OAEP throws. Data must leave at least
            ' 8 padding bytes, so a 256-byte block takes at most 256 - 3 - 8 = 245 data bytes.
            If useOaep Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391780))
            End If
            Dim dataLength As Integer = data.Length
            Dim paddingLength As Integer = _keyByteSize - 3 - dataLength
            If paddingLength < 8 Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391784))
            End If
            ' Block layout: 00 02, then paddingLength non-zero random bytes, a 00 separator and
            ' the data. For example, 10 data bytes in a 256-byte block give 243 padding bytes, and
            ' 2 + 243 + 1 + 10 = 256.
            Dim block() As Byte = New Byte(_keyByteSize - 1) {}
            block(0) = 0
            block(1) = 2
            Dim padding() As Byte = New Byte(paddingLength - 1) {}
            Dim rng As New RNGCryptoServiceProvider()
            rng.GetBytes(padding)
            Dim index As Integer = 0
            While index < paddingLength
                ' A random zero is replaced by the low byte of its index, and any position whose
                ' index has a zero low byte is forced to 1. No padding byte is zero, so the first
                ' 00 after the header is the separator. A zero at index 5 becomes 5, and indexes 0
                ' and 256 always hold 1.
                If padding(index) = 0 Then
                    padding(index) = CByte(index And 255)
                End If
                If CByte(index And 255) = 0 Then
                    padding(index) = 1
                End If
                index += 1
            End While
            Array.Copy(padding, 0, block, 2, paddingLength)
            block(paddingLength + 2) = 0
            Array.Copy(data, 0, block, paddingLength + 3, dataLength)
            ' Padded blocks are encrypted with the public exponent through EncryptRaw.
            Return EncryptRaw(block)
        End Function
        ''' <summary>
        ''' Reverses PadForEncryption: it decrypts with the private exponent, requires the 00 02
        ''' header, and returns everything after the first zero byte found from index 2 onward.
        ''' </summary>
        Public Function UnpadDecryption(ByVal data As Byte(), ByVal useOaep As Boolean) As Byte()
            If useOaep Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391788))
            End If
            Dim block() As Byte = DecryptRaw(data)
            If block(0) <> 0 OrElse block(1) <> 2 Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391792))
            End If
            Dim index As Integer = 2
            ' The scan stops before the last byte, so a block whose only zero is the final byte is
            ' rejected, while a zero at the second-to-last position yields a one-byte result.
            While index < block.Length - 1
                If block(index) = 0 Then
                    index += 1
                    Dim resultLength As Integer = block.Length - index
                    Dim result() As Byte = New Byte(resultLength - 1) {}
                    Array.Copy(block, index, result, 0, resultLength)
                    Return result
                End If
                index += 1
            End While
            ' No separator was found, so the block is malformed.
            Throw New ArgumentException(Resources2.StringTable.GetString2(391796))
        End Function
        Public Function ParseHashAlgorithmName(ByVal oid As String) As HashAlgorithmId
            ' The OID is compared case-insensitively with the OIDs that CryptoConfig maps from two
            ' names in the string table. Only Md5 or Sha1 can be returned, and anything else
            ' throws.
            If [String].Compare(oid, CryptoConfig.MapNameToOID(Resources2.StringTable.GetString2(391800)), True) = 0 Then
                Return HashAlgorithmId.Md5
            ElseIf [String].Compare(oid, CryptoConfig.MapNameToOID(Resources2.StringTable.GetString2(391804)), True) = 0 Then
                Return HashAlgorithmId.Sha1
            Else
                Throw New ArgumentException(Resources2.StringTable.GetString2(391808))
            End If
        End Function
        Public Function SignHashByName(ByVal hash As Byte(), ByVal oid As String) As Byte()
            Dim algorithm As HashAlgorithmId = ParseHashAlgorithmName(oid)
            Return SignPrehashed(hash, algorithm)
        End Function
        ''' <summary>
        ''' Builds a type-01 block and applies the private exponent through DecryptRaw. None signs
        ''' the raw bytes as given. The MD family needs a 16-byte hash behind the 18-byte
        ''' Pkcs1Md5Prefix (34 bytes), and SHA-1 needs a 20-byte hash behind the 15-byte
        ''' Pkcs1Sha1Prefix (35 bytes).
        ''' </summary>
        Public Function SignPrehashed(ByVal hash As Byte(), ByVal algorithm As HashAlgorithmId) As Byte()
            Dim hashLength As Integer = hash.Length
            Dim paddingLength As Integer = 0
            Select Case algorithm
                Case HashAlgorithmId.None
                    paddingLength = _keyByteSize - 3 - hashLength
                Case HashAlgorithmId.Md2, HashAlgorithmId.Md4, HashAlgorithmId.Md5
                    If hashLength <> 16 Then
                        Throw New ArgumentException(Resources2.StringTable.GetString2(391812))
                    End If
                    paddingLength = _keyByteSize - 3 - 34
                Case HashAlgorithmId.Sha1
                    If hashLength <> 20 Then
                        Throw New ArgumentException(Resources2.StringTable.GetString2(391816))
                    End If
                    paddingLength = _keyByteSize - 3 - 35
            End Select
            ' At least 8 filler bytes are required. For SHA-1 in a 256-byte block the filler is
            ' 256 - 3 - 35 = 218 bytes, and the block totals 2 + 218 + 1 + 35 = 256.
            If paddingLength < 8 Then
                Throw New ArgumentException(Resources2.StringTable.GetString2(391820))
            End If
            Dim block() As Byte = New Byte(_keyByteSize - 1) {}
            block(0) = 0
            block(1) = 1
            Dim index As Integer = 0
            While index < paddingLength
                ' The filler is all 0xFF, which VerifyPrehashed requires byte by byte.
                block(index + 2) = 255
                index += 1
            End While
            block(paddingLength + 2) = 0
            Select Case algorithm
                Case HashAlgorithmId.None
                    Array.Copy(hash, 0, block, paddingLength + 3, hashLength)
                Case HashAlgorithmId.Md2, HashAlgorithmId.Md4, HashAlgorithmId.Md5
                    Array.Copy(Pkcs1Md5Prefix, 0, block, paddingLength + 3, 18)
                    ' Byte 13 of the copied prefix is overwritten with the enum value, so one
                    ' prefix serves Md2 (2), Md4 (4) and Md5 (5); VerifyPrehashed checks this byte
                    ' on its own.
                    block(paddingLength + 3 + 13) = CByte(CInt(algorithm))
                    Array.Copy(hash, 0, block, paddingLength + 3 + 18, hashLength)
                Case HashAlgorithmId.Sha1
                    Array.Copy(Pkcs1Sha1Prefix, 0, block, paddingLength + 3, 15)
                    Array.Copy(hash, 0, block, paddingLength + 3 + 15, hashLength)
            End Select
            Return DecryptRaw(block)
        End Function
        ''' <summary>
        ''' Resolves the OID the same way as ParseHashAlgorithmName, then checks the signature
        ''' against the given hash.
        ''' </summary>
        Public Function VerifyHashByName(ByVal hash As Byte(), ByVal oid As String, ByVal signature As Byte()) As Boolean
            Dim algorithm As HashAlgorithmId = ParseHashAlgorithmName(oid)
            Return VerifyPrehashed(hash, signature, algorithm)
        End Function
        Public Function VerifyPrehashed(ByVal hash As Byte(), ByVal signature As Byte(), ByVal algorithm As HashAlgorithmId) As Boolean
            Dim signatureLength As Integer = signature.Length
            ' A wrong-length signature returns False here instead of letting EncryptRaw throw.
            If signatureLength <> _keyByteSize Then
                Return False
            End If
            ' Applies the public exponent and expects 00 01, then a run of 0xFF, a 00 separator
            ' and the encoded hash; any other filler byte fails.
            Dim block() As Byte = EncryptRaw(signature)
            If block(0) <> 0 OrElse block(1) <> 1 Then
                Return False
            End If
            Dim blockLength As Integer = block.Length
            Dim index As Integer = 2
            While index < blockLength - 1
                Dim current As Byte = block(index)
                If current = 0 Then
                    index += 1
                    Dim remaining As Integer = blockLength - index

                    ' The length left after the separator selects the layout: 34 bytes for the MD
                    ' family with a 16-byte hash, 35 for SHA-1 with a 20-byte hash, or exactly the
                    ' hash length when the algorithm is None.
                    If remaining = 34 AndAlso hash.Length = 16 AndAlso (algorithm = HashAlgorithmId.Md2 OrElse algorithm = HashAlgorithmId.Md4 OrElse algorithm = HashAlgorithmId.Md5) Then
                        If block(index + 13) <> CByte(CInt(algorithm)) Then
                            Return False
                        End If

                        ' After its value is checked, the algorithm byte is zeroed in this local
                        ' block so the rest can be compared with the shared prefix in one pass.
                        block(index + 13) = 0
                        If Not BytesEqual(block, index, Pkcs1Md5Prefix, 0, 18) Then
                            Return False
                        End If

                        ' The hash must match byte for byte after the 18-byte prefix.
                        Return BytesEqual(block, index + 18, hash, 0, 16)
                    ElseIf remaining = 35 AndAlso hash.Length = 20 AndAlso algorithm = HashAlgorithmId.Sha1 Then
                        If Not BytesEqual(block, index, Pkcs1Sha1Prefix, 0, 15) Then
                            Return False
                        End If

                        Return BytesEqual(block, index + 15, hash, 0, 20)
                    ElseIf remaining = hash.Length AndAlso CInt(algorithm) = 0 Then
                        Return BytesEqual(block, index, hash, 0, remaining)
                    Else
                        Return False
                    End If
                ElseIf current <> 255 Then
                    Return False
                End If
                index += 1
            End While
            ' Reaching the end of the block without a separator means it is malformed.
            Return False
        End Function
        Public Function SignData(ByVal data As Byte(), ByVal hashAlgorithm As HashAlgorithm) As Byte()
            ' The algorithm comes from the exact runtime type of hashAlgorithm, and the data is
            ' hashed before signing.
            Dim algorithm As HashAlgorithmId = GetHashAlgorithmId(hashAlgorithm)
            Dim hash() As Byte = hashAlgorithm.ComputeHash(data)
            Dim signature() As Byte = SignPrehashed(hash, algorithm)
            Return signature
        End Function

        Public Function VerifyData(ByVal data As Byte(), ByVal hashAlgorithm As HashAlgorithm, ByVal signature As Byte()) As Boolean
            Dim algorithm As HashAlgorithmId = GetHashAlgorithmId(hashAlgorithm)
            Dim hash() As Byte = hashAlgorithm.ComputeHash(data)
            Return VerifyPrehashed(hash, signature, algorithm)
        End Function
        ' OVERRIDE THE PRIMITIVE EXPONENTIATION METHODS
        Public Overrides Function EncryptValue(ByVal rgb As Byte()) As Byte()
            ' The RSA base-class primitives map straight onto the raw block operations, so their
            ' inputs must be exactly one block long.
            Return EncryptRaw(rgb)
        End Function
        Public Overrides Function DecryptValue(ByVal rgb As Byte()) As Byte()
            Return DecryptRaw(rgb)
        End Function
        ' OVERRIDE SOME UNSUPPORTED METHODS
        Public Overrides ReadOnly Property KeyExchangeAlgorithm() As String
            Get
                ' Both algorithm names come from the string table.
                Return Resources2.StringTable.GetString2(391824)
            End Get
        End Property
        Public Overrides ReadOnly Property SignatureAlgorithm() As String
            Get
                Return Resources2.StringTable.GetString2(391828)
            End Get
        End Property
        Public Overrides Property KeySize() As Integer
            Get
                ' Reported in bits from the stored byte width. The size is fixed at construction,
                ' and setting it throws.
                Return _keyByteSize * 8
            End Get
            Set(ByVal Value As Integer)
                Throw New ArgumentException()
            End Set
        End Property
        ' CLEAR KEY COMPONENT VALUES
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Every component is dropped, so afterwards EncryptRaw throws on the missing modulus
            ' and DecryptRaw on the missing private exponent.
            _modulus = CType(Nothing, BigInteger)
            _exponent = CType(Nothing, BigInteger)
            _primeP = CType(Nothing, BigInteger)
            _primeQ = CType(Nothing, BigInteger)
            _exponentP = CType(Nothing, BigInteger)
            _exponentQ = CType(Nothing, BigInteger)
            _inverseQ = CType(Nothing, BigInteger)
            _privateExponent = CType(Nothing, BigInteger)
        End Sub
        ' PRIVATE UTILITY METHODS
        Private Function BytesEqual(ByVal first As Byte(), ByVal firstOffset As Integer, ByVal second As Byte(), ByVal secondOffset As Integer, ByVal count As Integer) As Boolean
            ' Compares count bytes starting at the two offsets; both ranges must lie inside their
            ' arrays.
            For index As Integer = 0 To count - 1
                If first(index + firstOffset) <> second(index + secondOffset) Then
                    Return False
                End If
            Next index
            Return True
        End Function
        Private Function PadLeft(ByVal data As Byte(), ByVal length As Integer) As Byte()
            Dim dataLength As Integer = data.Length
            ' An array already at or above the requested length is returned as the same instance.
            If dataLength >= length Then
                Return data
            End If
            Dim result() As Byte = New Byte(length - 1) {}
            Dim padding As Integer = length - dataLength
            For index As Integer = 0 To padding - 1
                result(index) = 0
            Next index
            Array.Copy(data, 0, result, padding, dataLength)
            Return result
        End Function
        Private Function ToBase64(ByVal value As BigInteger) As String
            Dim bytes() As Byte = value.ToBytes()
            Return Convert.ToBase64String(bytes)
        End Function
        ''' <summary>
        ''' Returns False without reading when the name differs, ignoring case. On a match it
        ''' consumes the element's text, base64-decodes it and stores the value through the ByRef
        ''' target.
        ''' </summary>
        Private Function ReadXmlBigInteger(ByVal reader As XmlReader, ByVal elementName As String, ByVal expectedName As String, ByRef target As BigInteger) As Boolean
            If [String].Compare(elementName, expectedName, True) <> 0 Then
                Return False
            Else
                Dim text As String = reader.ReadString()
                Dim bytes() As Byte = Convert.FromBase64String(text)
                Dim value As New BigInteger(bytes)
                target = value
                Return True
            End If
        End Function
        Private Function GetHashAlgorithmId(ByVal hashAlgorithm As HashAlgorithm) As HashAlgorithmId
            Dim algorithmType As Type = hashAlgorithm.GetType()
            ' The type must match exactly, so other implementations of the same algorithm,
            ' subclasses included, are rejected.
            If Object.ReferenceEquals(algorithmType, GetType(MD5CryptoServiceProvider)) Then
                Return HashAlgorithmId.Md5
            ElseIf Object.ReferenceEquals(algorithmType, GetType(SHA1CryptoServiceProvider)) Then
                Return HashAlgorithmId.Sha1
            Else
                Throw New ArgumentException(Resources2.StringTable.GetString2(391832))
            End If
        End Function
        ' PRIVATE DATA
        Private Const BlockTypePrivate As Integer = 1
        ''' <summary>
        ''' Header values 1 and 2 match the second block byte written by SignPrehashed and
        ''' PadForEncryption.
        ''' </summary>
        Private Const BlockTypePublic As Integer = 2
        ''' <summary>
        ''' Prefixes copied ahead of the hash in signature blocks: 18 bytes for the MD family and 15
        ''' for SHA-1, giving the 34 and 35 byte lengths once the hash is appended.
        ''' </summary>
        Private Shared Pkcs1Md5Prefix() As Byte = {48, 32, 48, 12, 6, 8, 42, 134, 72, 134, 247, 13, 2, 0, 5, 0, 4, 16}
        Private Shared Pkcs1Sha1Prefix() As Byte = {48, 33, 48, 9, 6, 5, 43, 14, 3, 2, 26, 5, 0, 4, 20}
        ''' <summary>
        ''' Block width in bytes; every raw operation takes and returns exactly this many bytes.
        ''' </summary>
        Private _keyByteSize As Integer
        Private _modulus As BigInteger
        Private _exponent As BigInteger
        Private _primeP As BigInteger
        Private _primeQ As BigInteger
        Private _exponentP As BigInteger
        Private _exponentQ As BigInteger
        Private _inverseQ As BigInteger
        Private _privateExponent As BigInteger
        ''' <summary>
        ''' An MD-family member's numeric value is written into byte 13 of the MD prefix, and None
        ''' (0) means the hash bytes are signed without a prefix.
        ''' </summary>
        Friend Enum HashAlgorithmId
            None = 0
            Sha1 = 1
            Md2 = 2
            Md4 = 4
            Md5 = 5
        End Enum
    End Class

    Partial Private Class BigInteger
        ''' <summary>
        ''' Unsigned value stored least-significant word first. _wordCount counts the words in use
        ''' and can be smaller than _words.Length. Normalize trims it to the highest non-zero word
        ''' but never below 1, so zero is one zero word.
        ''' </summary>
        Private _wordCount As UInteger = 1UI
        Private _words As UInteger()

        ''' <summary>
        ''' The sign argument is not stored; this allocates size zeroed words, the value zero with
        ''' an untrimmed word count.
        ''' </summary>
        Public Sub New(ByVal sign As Sign, ByVal size As UInteger)
            _words = New UInteger(CInt(size) - 1) {}
            _wordCount = size
        End Sub
        Public Sub New(ByVal other As BigInteger)
            ' Deep copy: the word array is cloned, so the new value shares no storage with other.
            _words = CType(other._words.Clone(), UInteger())
            _wordCount = other._wordCount
        End Sub
        Public Sub New(ByVal other As BigInteger, ByVal size As UInteger)
            ' Copies the used words into a zeroed array of the requested size, which leaves head
            ' room; size must be at least other's word count.
            _words = New UInteger(CInt(size) - 1) {}
            Dim index As UInteger = 0UI
            While index < other._wordCount
                _words(CInt(index)) = other._words(CInt(index))
                index += 1UI
            End While
            _wordCount = other._wordCount
        End Sub
        Public Sub New(ByVal bytes As Byte())
            ' Reads big-endian bytes into little-endian words. For {1, 2, 3, 4, 5} there are 2
            ' words: the loop packs bytes 2 to 5 into word 0 as &H02030405, and the remainder case
            ' puts 1 into word 1.
            _wordCount = CUInt(bytes.Length >> 2)
            Dim remainder As Integer = bytes.Length And 3
            If remainder <> 0 Then
                _wordCount += 1UI
            End If
            _words = New UInteger(CInt(_wordCount) - 1) {}
            Dim byteIndex As Integer = bytes.Length - 1
            Dim wordIndex As Integer = 0
            While byteIndex >= 3
                _words(wordIndex) = (CUInt(bytes(byteIndex - 3)) << 24) Or (CUInt(bytes(byteIndex - 2)) << 16) Or (CUInt(bytes(byteIndex - 1)) << 8) Or bytes(byteIndex)
                byteIndex -= 4
                wordIndex += 1
            End While
            Select Case remainder
                Case 1
                    _words(CInt(_wordCount) - 1) = bytes(0)
                Case 2
                    _words(CInt(_wordCount) - 1) = (CUInt(bytes(0)) << 8) Or bytes(1)
                Case 3
                    _words(CInt(_wordCount) - 1) = (CUInt(bytes(0)) << 16) Or (CUInt(bytes(1)) << 8) Or bytes(2)
            End Select
            ' Leading zero bytes in the input produce zero top words, which are dropped here.
            Normalize()
        End Sub
        Public Sub New(ByVal value As UInteger)
            ' _wordCount keeps its initial value of 1, matching the single word.
            Dim words(0) As UInteger
            words(0) = value
            _words = words
        End Sub
        Public Sub New(ByVal value As ULong)
            Dim words(1) As UInteger
            ' Splits the value into low and high words; Normalize drops a zero high word, so
            ' values below 2^32 take one word.
            words(0) = CUInt(value And &HFFFFFFFFUL)
            words(1) = CUInt(value >> 32)
            _words = words
            _wordCount = 2UI
            Normalize()
        End Sub

        Public Shared Widening Operator CType(ByVal value As UInteger) As BigInteger
            Return New BigInteger(value)
        End Operator
        Public Shared Widening Operator CType(ByVal value As Integer) As BigInteger
            ' Only non-negative integers convert, since the type holds no sign.
            If value < 0 Then
                Throw New ArgumentOutOfRangeException(Resources2.StringTable.GetString2(391836))
            End If
            Return New BigInteger(CType(value, UInteger))
        End Operator
        Public Shared Widening Operator CType(ByVal value As ULong) As BigInteger
            Return New BigInteger(value)
        End Operator

        Public Shared Operator +(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
            ' Adding zero returns a copy of the other operand, so the result never aliases an
            ' input.
            If left = 0UI Then
                Return New BigInteger(right)
            End If
            If right = 0UI Then
                Return New BigInteger(left)
            End If
            Return BigIntegerMath.Add(left, right)
        End Operator
        Public Shared Operator -(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
            ' Subtraction is unsigned. A right operand larger than left throws
            ' ArithmeticException, including any non-zero right with a zero left, and equal
            ' operands give zero.
            If right = 0UI Then
                Return New BigInteger(left)
            End If
            If left = 0UI Then
                Throw New ArithmeticException()
            End If
            Select Case BigIntegerMath.Compare(left, right)
                Case Sign.Zero
                    Return CType(0, BigInteger)
                Case Sign.Positive
                    Return BigIntegerMath.Subtract(left, right)
                Case Sign.Negative
                    Throw New ArithmeticException()
                Case Else
                    Throw New Exception()
            End Select
        End Operator
        Public Shared Operator Mod(ByVal left As BigInteger, ByVal right As Integer) As Integer
            ' A negative divisor yields the negated remainder by its magnitude, so 7 Mod -3
            ' returns -1.
            If right > 0 Then
                Return CInt(BigIntegerMath.ModWord(left, CUInt(right)))
            End If
            Return -CInt(BigIntegerMath.ModWord(left, CUInt(-right)))
        End Operator
        Public Shared Operator Mod(ByVal left As BigInteger, ByVal right As UInteger) As UInteger
            Return BigIntegerMath.ModWord(left, right)
        End Operator
        Public Shared Operator Mod(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
            Return BigIntegerMath.DivMod(left, right)(1)
        End Operator
        Public Shared Operator /(ByVal left As BigInteger, ByVal right As Integer) As BigInteger
            ' Only positive word divisors are allowed; zero and negatives throw.
            If right > 0 Then
                Return BigIntegerMath.DivideByWord(left, CUInt(right))
            End If
            Throw New ArithmeticException()
        End Operator
        Public Shared Operator /(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
            Return BigIntegerMath.DivMod(left, right)(0)
        End Operator
        Public Shared Operator *(ByVal left As BigInteger, ByVal right As BigInteger) As BigInteger
            ' A product needs at most the sum of the operands' word counts, so two 2-word values
            ' get a 4-word result, which is then normalized.
            If left = 0UI OrElse right = 0UI Then
                Return CType(0, BigInteger)
            End If
            If left._words.Length < left._wordCount Then
                Throw New IndexOutOfRangeException(Resources2.StringTable.GetString2(391840))
            End If
            If right._words.Length < right._wordCount Then
                Throw New IndexOutOfRangeException(Resources2.StringTable.GetString2(391844))
            End If
            Dim result As New BigInteger(Sign.Positive, left._wordCount + right._wordCount)
            BigIntegerMath.MultiplyWords(left._words, 0UI, left._wordCount, right._words, 0UI, right._wordCount, result._words, 0UI)
            result.Normalize()
            Return result
        End Operator
        Public Shared Operator *(ByVal left As BigInteger, ByVal right As Integer) As BigInteger
            If right < 0 Then
                Throw New ArithmeticException()
            End If
            ' Multipliers 0 and 1 skip the multiply, and 1 returns a copy.
            If right = 0 Then
                Return CType(0, BigInteger)
            End If
            If right = 1 Then
                Return New BigInteger(left)
            End If
            Return BigIntegerMath.MultiplyByWord(left, CUInt(right))
        End Operator
        Public Shared Operator <<(ByVal value As BigInteger, ByVal shift As Integer) As BigInteger
            Return BigIntegerMath.ShiftLeft(value, shift)
        End Operator
        Public Shared Operator >>(ByVal value As BigInteger, ByVal shift As Integer) As BigInteger
            Return BigIntegerMath.ShiftRight(value, shift)
        End Operator

        Public Function BitLength() As Integer
            ' Normalizing first leaves a non-zero top word unless the value is zero, and bits then
            ' counts down from 32 to the highest set bit. Two words with a top word of 1 give 1 +
            ' 32 = 33 bits, and zero gives 0.
            Normalize()
            Dim topWord As UInteger = _words(CInt(_wordCount) - 1)
            Dim mask As UInteger = 2147483648UI
            Dim bits As UInteger = 32UI
            While bits > 0UI AndAlso (topWord And mask) = 0UI
                bits -= 1UI
                mask >>= 1
            End While
            bits += (_wordCount - 1UI) << 5
            Return CInt(bits)
        End Function
        Public Function TestBit(ByVal index As Integer) As Boolean
            If index < 0 Then
                Throw New IndexOutOfRangeException(Resources2.StringTable.GetString2(391848))
            End If
            ' The index splits into a word (index / 32) and a bit within it. OR-ing the mask
            ' leaves the word unchanged exactly when that bit is set, and an index past the array
            ' end throws.
            Dim wordIndex As UInteger = CUInt(index >> 5)
            Dim bitIndex As Byte = CByte(index And 31)
            Dim mask As UInteger = 1UI << bitIndex
            Return (_words(CInt(wordIndex)) Or mask) = _words(CInt(wordIndex))
        End Function
        Public Function ToBytes() As Byte()
            Return ToByteArrayUnsigned()
        End Function
        Public Function ToByteArrayUnsigned() As Byte()
            ' Zero becomes a single zero byte rather than an empty array.
            If Me = 0UI Then
                Return New Byte(0) {}
            End If
            Dim bitCount As Integer = BitLength()
            ' Output is big-endian with no leading zeros, and the top word contributes only its
            ' significant bytes. For 33 bits the result is 5 bytes with chunk 1: the top word
            ' writes one byte and the next word four, the reverse of the byte-array constructor.
            Dim byteCount As Integer = bitCount >> 3
            If (bitCount And 7) <> 0 Then
                byteCount += 1
            End If
            Dim result() As Byte = New Byte(byteCount - 1) {}
            Dim chunk As Integer = byteCount And 3
            If chunk = 0 Then
                chunk = 4
            End If
            Dim position As Integer = 0
            For wordIndex As Integer = CInt(_wordCount) - 1 To 0 Step -1
                Dim word As UInteger = _words(wordIndex)
                For byteIndex As Integer = chunk - 1 To 0 Step -1
                    result(position + byteIndex) = CByte(word And 255UI)
                    word >>= 8
                Next byteIndex
                position += chunk
                chunk = 4
            Next wordIndex
            Return result
        End Function

        Public Shared Operator =(ByVal left As BigInteger, ByVal right As UInteger) As Boolean
            ' Left is normalized in place before comparing, so a value with zero top words still
            ' matches; the operand's word count changes as a side effect.
            If left._wordCount <> 1UI Then
                left.Normalize()
            End If
            Return left._wordCount = 1UI AndAlso left._words(0) = right
        End Operator
        Public Shared Operator <>(ByVal left As BigInteger, ByVal right As UInteger) As Boolean
            If left._wordCount <> 1UI Then
                left.Normalize()
            End If
            Return left._wordCount <> 1UI OrElse Not (left._words(0) = right)
        End Operator
        Public Shared Operator =(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            ' Is handles identity and Nothing, so two Nothing operands are equal and one Nothing
            ' is unequal, without calling Compare.
            If left Is right Then
                Return True
            End If
            If left Is Nothing OrElse right Is Nothing Then
                Return False
            End If
            Return BigIntegerMath.Compare(left, right) = Sign.Zero
        End Operator
        Public Shared Operator <>(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            If left Is right Then
                Return False
            End If
            If left Is Nothing OrElse right Is Nothing Then
                Return True
            End If
            Return Not (BigIntegerMath.Compare(left, right) = Sign.Zero)
        End Operator
        Public Shared Operator >(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            ' Ordering relies on the integer form of Compare's Sign result being negative, zero or
            ' positive.
            Return CInt(BigIntegerMath.Compare(left, right)) > 0
        End Operator
        Public Shared Operator <(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            Return CInt(BigIntegerMath.Compare(left, right)) < 0
        End Operator
        Public Shared Operator >=(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            Return CInt(BigIntegerMath.Compare(left, right)) >= 0
        End Operator
        Public Shared Operator <=(ByVal left As BigInteger, ByVal right As BigInteger) As Boolean
            Return CInt(BigIntegerMath.Compare(left, right)) <= 0
        End Operator

        Public Function CompareTo(ByVal other As BigInteger) As Sign
            Return BigIntegerMath.Compare(Me, other)
        End Function
        Private Sub Normalize()
            ' Drops zero high words but keeps at least one, so zero stays one zero word.
            While _wordCount > 0 AndAlso _words(CInt(_wordCount) - 1) = 0
                _wordCount -= 1UI
            End While
            If _wordCount = 0 Then
                _wordCount += 1UI
            End If
        End Sub
        Public Overrides Function GetHashCode() As Integer
            ' XORs over the used words only. Zero words add nothing, so equal values hash alike
            ' even when one is not normalized.
            Dim hash As UInt32 = 0
            Dim index As UInt32 = 0
            While index < _wordCount
                hash = hash Xor _words(CInt(index))
                index += 1UI
            End While
            Return BitConverter.ToInt32(BitConverter.GetBytes(hash), 0)
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            ' A boxed Integer compares by value when non-negative; a negative integer never equals
            ' any value.
            If TypeOf obj Is Integer Then
                Return CInt(obj) >= 0 AndAlso Me = CUInt(CInt(obj))
            End If
            Dim other As BigInteger = TryCast(obj, BigInteger)
            If other Is Nothing Then
                Return False
            End If
            Return BigIntegerMath.Compare(Me, other) = Sign.Zero
        End Function
        Public Function ModularInverse(ByVal modulus As BigInteger) As BigInteger
            Return BigIntegerMath.ModInverse(Me, modulus)
        End Function
        Public Function ModPow(ByVal exponent As BigInteger, ByVal modulus As BigInteger) As BigInteger
            ' A fresh ModulusCache is built on each call, so its reciprocal division is redone for
            ' every exponentiation, even with the same modulus.
            Dim cache As New ModulusCache(modulus)
            Return cache.Pow(Me, exponent)
        End Function

        Partial Friend NotInheritable Class ModulusCache
            ''' <summary>
            ''' Holds the modulus and the reciprocal that Pow uses for this modulus.
            ''' </summary>
            Private _cachedModulus As BigInteger
            Private _reciprocal As BigInteger
            Public Sub New(ByVal modulus As BigInteger)
                _cachedModulus = modulus
                ' Compute k, R2k ... base^2k
                '               = (base^k)^2
                Dim size As UInt32 = _cachedModulus._wordCount << 1
                ' For a modulus of k words, size is 2k, and the new value has 2k+1 words with only
                ' the top word set, giving 2^(64k). Dividing by the modulus gives floor(2^(64k) /
                ' m), so a 64-word (2048-bit) modulus gives floor(2^4096 / m).
                _reciprocal = New BigInteger(Sign.Positive, size + 1UI)
                _reciprocal._words(CInt(size)) = 1UI
                _reciprocal /= _cachedModulus
            End Sub
        End Class
    End Class
End Class
End Namespace
