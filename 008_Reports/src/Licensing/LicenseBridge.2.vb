' Implements a component-model license provider that runs every license check through
' ValidateLicense under a shared lock, with a flag that stops checks from nesting. Alongside it
' sit helpers that work out where license files live, MD5 text hashing, reads of loaded assembly
' attributes, message display, and an instance xorshift random generator that keeps its own
' four-word state. The two machine-key builders hash hardware identifiers into short formatted
' fragments under HashLock. If a hardware source is switched off, they hash the key text built so
' far, so every enabled or disabled source still adds a fragment.
Imports Reports
#Region "Imports"

Imports System.ComponentModel
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

#End Region

Namespace Global.Licensing

    Partial Friend Class LicenseBridge
        Inherits LicenseProvider
#Region " Primary Licensing Functions "

        ''' <summary>
        ''' Serializes license validation in GetLicense; shared by every provider instance.
        ''' </summary>
        Friend Shared LicenseLock As Object
        ''' <summary>
        ''' Serializes BuildMachineKey and BuildMachineKeyAlt so only one key is assembled at a
        ''' time.
        ''' </summary>
        Friend Shared HashLock As Object
        ''' <summary>
        ''' Set while a GetLicense call is in progress; it is read and written outside LicenseLock,
        ''' so it guards re-entry rather than acting as a thread lock.
        ''' </summary>
        Private Shared IsLicensing As Boolean
        Private Shared IsInitialized As Boolean
        ''' <summary>
        ''' Four-word xorshift state; each generator method advances it one step per output word.
        ''' Per instance and not locked, so one instance should not be shared across threads.
        ''' </summary>
        Private RandomState1 As UInteger
        Private RandomState2 As UInteger
        Private RandomState3 As UInteger
        Private RandomState4 As UInteger
        ''' <summary>
        ''' Holds the 32-bit word that NextBit hands out one bit at a time, tracked by BitMask.
        ''' </summary>
        Private BitBuffer As UInteger
        ''' <summary>
        ''' Caches the entry path worked out by GetEntryPath; Nothing means it has not been computed
        ''' yet.
        ''' </summary>
        Private Shared ModulePath As String
        Private BitMask As UInteger

        ''' <summary>
        ''' A nested call made while IsLicensing is set gets a LicenseInstance with an empty key and
        ''' skips validation. Otherwise the flag is raised and ValidateLicense runs under
        ''' LicenseLock with allowExceptions passed through and fixed defaults for its remaining
        ''' options.
        ''' </summary>
        Public Overrides Function GetLicense(ByVal context As System.ComponentModel.LicenseContext, ByVal licensedType As System.Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As System.ComponentModel.License
            If IsLicensing Then Return New LicenseInstance(Me, "")

            IsLicensing = True

            Dim result As System.ComponentModel.License

            SyncLock LicenseLock
                result = ValidateLicense(context, licensedType, instance, allowExceptions, False, False, False, "", "", Nothing, False, False, False)

                ' The flag is cleared inside the lock, so a validation that throws leaves
                ' IsLicensing set and later calls take the early-return path.
                IsLicensing = False
            End SyncLock

            Return result
        End Function

        ''' <summary>
        ''' One-time startup check: the first call sets IsInitialized before validating, so repeat
        ''' or re-entrant calls return at once. It validates the provider's own type and passes True
        ''' in the instance argument.
        ''' </summary>
        Friend Shared Sub EnsureInitialized()
            If IsInitialized Then Exit Sub
            IsInitialized = True

            Dim provider As New LicenseBridge
            provider.ValidateLicense(Nothing, provider.GetType, True, True, False, False, False, "", "", Nothing, False, False, False)

        End Sub

        ''' <summary>
        ''' The path comes from a string-table format with two arguments: the license directory, and
        ''' the assembly's simple name joined by a string-table separator to fileName.
        ''' </summary>
        Friend Shared Function GetLicenseFilePath(ByVal fileName As String) As String
            Dim directory As String = GetLicenseDirectory(System.ComponentModel.LicenseManager.CurrentContext)
            Return String.Format(Resources2.StringTable.GetString2(390528), directory, GetType(ILLicenseModule).Assembly.GetName.Name & Resources2.StringTable.GetString2(390532) & fileName)
        End Function

        ''' <summary>
        ''' Same layout as GetLicenseFilePath, but rooted in the user's temp directory instead of
        ''' the assembly directory.
        ''' </summary>
        Friend Shared Function GetTempLicensePath(ByVal fileName As String) As String
            Dim directory As String = System.IO.Path.GetTempPath
            Return String.Format(Resources2.StringTable.GetString2(390536), directory, GetType(ILLicenseModule).Assembly.GetName.Name & Resources2.StringTable.GetString2(390540) & fileName)
        End Function

        ''' <summary>
        ''' Returns String.Empty for Nothing or "" rather than the hash of empty input.
        ''' </summary>
        Friend Shared Function ComputeMd5Hex(ByVal text As String) As String

            If text Is Nothing OrElse text.Length = 0 Then
                Return String.Empty
            End If

            Dim hasher As MD5 = New MD5CryptoServiceProvider
            ' Encoding.Default is the machine's ANSI code page, so non-ASCII text can hash
            ' differently on machines with different regional settings.
            Dim data As Byte() = System.Text.Encoding.Default.GetBytes(text)
            Dim hash As Byte() = hasher.ComputeHash(data)

            ' BitConverter.ToString gives two uppercase hex digits per byte joined by hyphens;
            ' each occurrence of the string-table entry is then removed from that text.
            Return BitConverter.ToString(hash).Replace(Resources2.StringTable.GetString2(390544), "")

        End Function

        ''' <summary>
        ''' Prefers the design-time location: if the context offers an ITypeResolutionService, the
        ''' directory of the assembly path it reports is used. A null context, no service, or no
        ''' resolved path falls back to the runtime location.
        ''' </summary>
        Friend Shared Function GetLicenseDirectory(ByVal context As System.ComponentModel.LicenseContext) As String
            Dim directory As String = Nothing

            If context IsNot Nothing Then
                Dim typeResolver As System.ComponentModel.Design.ITypeResolutionService

                typeResolver = DirectCast(context.GetService(GetType(System.ComponentModel.Design.ITypeResolutionService)), System.ComponentModel.Design.ITypeResolutionService)

                If typeResolver IsNot Nothing Then
                    directory = System.IO.Path.GetDirectoryName(typeResolver.GetPathOfAssembly(GetType(ILLicenseModule).Assembly.GetName))
                End If
            End If

            If directory IsNot Nothing Then
                Return directory
            Else
                directory = GetType(ILLicenseModule).Assembly.CodeBase

                ' For a CodeBase that starts with the string-table prefix, a string-table entry is
                ' stripped from it to leave a path. Any other CodeBase is replaced by the module's
                ' fully qualified file name.
                If directory.StartsWith(Resources2.StringTable.GetString2(390548)) Then
                    directory = directory.Replace(Resources2.StringTable.GetString2(390552), "")
                Else
                    directory = GetType(ILLicenseModule).Module.FullyQualifiedName
                End If

                Return System.IO.Path.GetDirectoryName(directory)
            End If

        End Function

#End Region
#Region " Random Number Generator "
        ''' <summary>
        ''' Only the first state word depends on the seed; the other three are fixed starting
        ''' values, so equal seeds give equal sequences. The Long mask carries negative seeds over
        ''' bit for bit, e.g. -1 becomes 4294967295.
        ''' </summary>
        Friend Sub SeedRandom(ByVal seed As Integer)
            RandomState1 = CUInt(CLng(seed) And &HFFFFFFFFL)
            RandomState2 = 842502087UI
            RandomState3 = 3579807591UI
            RandomState4 = 273326509UI
        End Sub

        ''' <summary>
        ''' Gives a value in 0 to 2147483646. After one xorshift step the top bit is masked off, and
        ''' a result of exactly 2147483647 is discarded and drawn again by recursion.
        ''' </summary>
        Friend Function NextInt() As Integer
            Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
            RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
            RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))

            Dim result As UInteger = (RandomState4 And &H7FFFFFFFUI)

            If result = 2147483647UI Then Return NextInt()

            Return CInt(result)
        End Function

        ''' <summary>
        ''' Scales the 31-bit output by 4.656612873077393E-10 (1/2147483648) times maxValue and
        ''' truncates, giving 0 up to maxValue-1. Example: masked value 1073741824 and maxValue 10
        ''' give 0.5*10 = 5. A maxValue of 0 always gives 0, and a negative one throws before the
        ''' state moves.
        ''' </summary>
        Friend Function NextIntBelow(ByVal maxValue As Integer) As Integer
            If maxValue < 0 Then Throw New Exception(Resources2.StringTable.GetString2(390556) & maxValue.ToString() & Resources2.StringTable.GetString2(390560))

            Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
            RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
            RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))

            Dim result As Double = 4.656612873077393E-10 * CInt(RandomState4 And &H7FFFFFFFUI) * maxValue

            Return CInt(Fix(result))

        End Function

        ''' <summary>
        ''' Wraps NextIntInRangeCore and returns maxValue whenever the core result falls outside
        ''' minValue..maxValue.
        ''' </summary>
        Friend Function NextIntInRange(ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
            Dim result As Integer = NextIntInRangeCore(minValue, maxValue)

            If result < minValue OrElse result > maxValue Then ' Alternatively, an Exception can be thrown here, if preferred.
                Return maxValue
            End If

            Return result
        End Function

        ''' <summary>
        ''' The result lies from minValue up to below maxValue; equal bounds return minValue.
        ''' Example: 5..10 with masked value 1073741824 gives 5 + Fix(0.5*5) = 7. Reversed bounds
        ''' throw before the state advances.
        ''' </summary>
        Private Function NextIntInRangeCore(ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
            If minValue > maxValue Then
                Throw New Exception(Resources2.StringTable.GetString2(390564))
            Else
                Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
                RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
                RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))

                ' The span is taken as Long because maxValue - minValue can exceed Integer range,
                ' e.g. Integer.MinValue..Integer.MaxValue gives 4294967295.
                Dim range As Long = CLng(maxValue) - minValue

                ' Spans too wide for 31 bits use the full 32-bit word times 2.3283064365386963E-10
                ' (1/4294967296), so the scaled offset can reach the whole span.
                If range > Integer.MaxValue Then
                    Return CInt(minValue + CLng(Fix(2.3283064365386963E-10 * RandomState4 * range)))
                End If

                Return minValue + CInt(Fix(4.656612873077393E-10 * CInt(RandomState4 And &H7FFFFFFFUI) * range))
            End If
        End Function

        ''' <summary>
        ''' Result is in [0, 1): the largest masked value, 2147483647, times 1/2147483648 stays just
        ''' under 1.
        ''' </summary>
        Friend Function NextDouble() As Double
            Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
            RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
            RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))
            Return 4.656612873077393E-10 * CInt(RandomState4 And &H7FFFFFFFUI)
        End Function

        ''' <summary>
        ''' Works on local copies of the state and writes them back once at the end. Each step fills
        ''' four bytes, low byte first. A trailing 1 to 3 bytes costs one more step whose unused
        ''' high bytes are dropped. Example: a 6-byte buffer takes two steps. An empty buffer leaves
        ''' the state untouched.
        ''' </summary>
        Friend Sub NextBytes2(ByVal buffer As Byte())
            Dim s1 As UInteger = RandomState1, s2 As UInteger = RandomState2, s3 As UInteger = RandomState3, s4 As UInteger = RandomState4
            Dim index As Integer = 0

            ' Stops while at least four bytes remain so the four writes below never pass the end
            ' of the buffer.
            While (index < buffer.Length - 3)
                Dim t As UInteger = s1 Xor (s1 << 11)
                s1 = s2 : s2 = s3 : s3 = s4
                s4 = s4 Xor (s4 >> 19) Xor (t Xor (t >> 8))

                buffer(index) = CByte(s4 And &HFFUI) : index += 1
                buffer(index) = CByte((s4 >> 8) And &HFFUI) : index += 1
                buffer(index) = CByte((s4 >> 16) And &HFFUI) : index += 1
                buffer(index) = CByte((s4 >> 24) And &HFFUI) : index += 1
            End While

            If index < buffer.Length Then
                Dim t As UInteger = s1 Xor (s1 << 11)
                s1 = s2 : s2 = s3 : s3 = s4
                s4 = s4 Xor (s4 >> 19) Xor (t Xor (t >> 8))

                buffer(index) = CByte(s4 And &HFFUI) : index += 1
                If index < buffer.Length Then
                    buffer(index) = CByte((s4 >> 8) And &HFFUI) : index += 1
                    If index < buffer.Length Then
                        buffer(index) = CByte((s4 >> 16) And &HFFUI) : index += 1
                        If index < buffer.Length Then buffer(index) = CByte((s4 >> 24) And &HFFUI)
                    End If
                End If
            End If

            RandomState1 = s1 : RandomState2 = s2 : RandomState3 = s3 : RandomState4 = s4
        End Sub

        ''' <summary>
        ''' Returns the full 32-bit state word with no masking, so all UInteger values can occur.
        ''' </summary>
        Friend Function NextUInt() As UInteger
            Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
            RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
            RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))
            Return RandomState4
        End Function

        ''' <summary>
        ''' Unlike NextInt, this does not redraw 2147483647, so the range is 0 to 2147483647.
        ''' </summary>
        Friend Function NextPositiveInt() As Integer
            Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
            RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
            RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))
            Return CInt(RandomState4 And &H7FFFFFFFUI)
        End Function

        ''' <summary>
        ''' A new 32-bit word is drawn only when BitMask equals 1. The mask then starts at the top
        ''' bit and each later call shifts it right by one. The result is True when the selected bit
        ''' is clear.
        ''' </summary>
        Friend Function NextBit() As Boolean
            If BitMask = 1UI Then
                Dim t As UInteger = RandomState1 Xor (RandomState1 << 11)
                RandomState1 = RandomState2 : RandomState2 = RandomState3 : RandomState3 = RandomState4
                RandomState4 = RandomState4 Xor (RandomState4 >> 19) Xor (t Xor (t >> 8))
                BitBuffer = RandomState4
                BitMask = &H80000000UI
                Return (BitBuffer And BitMask) = 0UI
            Else
                BitMask = BitMask >> 1
                Return (BitBuffer And BitMask) = 0UI
            End If

        End Function

#End Region
        Private Sub EmptyHook()
        End Sub

        ''' <summary>
        ''' Looks up the first attribute of the requested type on asm. If the attribute is missing,
        ''' indexing the empty array throws, and the Catch turns that into "". Unlisted types also
        ''' give "".
        ''' </summary>
        Private Function GetAssemblyAttributeValue(ByVal asm As System.Reflection.Assembly, ByVal attributeType As System.Type) As String
            Try
                If attributeType Is GetType(AssemblyCompanyAttribute) Then
                    Dim companyAttribute As AssemblyCompanyAttribute
                    companyAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyCompanyAttribute)
                    Return companyAttribute.Company.ToString

                ElseIf attributeType Is GetType(AssemblyCopyrightAttribute) Then
                    Dim copyrightAttribute As AssemblyCopyrightAttribute
                    copyrightAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyCopyrightAttribute)
                    Return copyrightAttribute.Copyright.ToString

                ElseIf attributeType Is GetType(AssemblyDescriptionAttribute) Then
                    Dim descriptionAttribute As AssemblyDescriptionAttribute
                    descriptionAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyDescriptionAttribute)
                    Return descriptionAttribute.Description.ToString

                ElseIf attributeType Is GetType(AssemblyProductAttribute) Then
                    Dim productAttribute As AssemblyProductAttribute
                    productAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyProductAttribute)
                    Return productAttribute.Product.ToString

                ElseIf attributeType Is GetType(AssemblyTitleAttribute) Then
                    Dim titleAttribute As AssemblyTitleAttribute
                    titleAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyTitleAttribute)
                    Return titleAttribute.Title.ToString

                ElseIf attributeType Is GetType(AssemblyTrademarkAttribute) Then
                    Dim trademarkAttribute As AssemblyTrademarkAttribute
                    trademarkAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyTrademarkAttribute)
                    Return trademarkAttribute.Trademark.ToString

                ElseIf attributeType Is GetType(AssemblyVersionAttribute) Then
                    ' The version comes from the assembly name rather than an
                    ' AssemblyVersionAttribute instance, with two string-table entries removed
                    ' from its text.
                    Dim assemblyVersion As Version
                    assemblyVersion = asm.GetName.Version
                    Return assemblyVersion.ToString.Replace(Resources2.StringTable.GetString2(390668), "").Replace(Resources2.StringTable.GetString2(390672), "")

                ElseIf attributeType Is GetType(AssemblyName) Then
                    Return asm.GetName.Name

                End If
            Catch
                Return ""
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Scans every assembly loaded in the current AppDomain and returns True on the first whose
        ''' attribute text equals value. Any exception, such as a missing attribute, skips that
        ''' assembly only.
        ''' </summary>
        Private Function HasAssemblyAttribute(ByVal attributeType As System.Type, ByVal value As String) As Boolean
            For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Try
                    If attributeType Is GetType(AssemblyCompanyAttribute) Then
                        Dim companyAttribute As AssemblyCompanyAttribute
                        companyAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyCompanyAttribute)
                        If companyAttribute.Company.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyCopyrightAttribute) Then
                        Dim copyrightAttribute As AssemblyCopyrightAttribute
                        copyrightAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyCopyrightAttribute)
                        If copyrightAttribute.Copyright.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyDescriptionAttribute) Then
                        Dim descriptionAttribute As AssemblyDescriptionAttribute
                        descriptionAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyDescriptionAttribute)
                        If descriptionAttribute.Description.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyProductAttribute) Then
                        Dim productAttribute As AssemblyProductAttribute
                        productAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyProductAttribute)
                        If productAttribute.Product.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyTitleAttribute) Then
                        Dim titleAttribute As AssemblyTitleAttribute
                        titleAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyTitleAttribute)
                        If titleAttribute.Title.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyTrademarkAttribute) Then
                        Dim trademarkAttribute As AssemblyTrademarkAttribute
                        trademarkAttribute = DirectCast(asm.GetCustomAttributes(attributeType, False)(0), AssemblyTrademarkAttribute)
                        If trademarkAttribute.Trademark.ToString = value Then Return True

                    ElseIf attributeType Is GetType(AssemblyVersionAttribute) Then
                        Dim assemblyVersion As Version
                        assemblyVersion = asm.GetName.Version
                        ' Both sides have the same two string-table entries removed before
                        ' comparison, so the two versions are compared in the same reduced form. A
                        ' Nothing value throws in Replace, is caught, and the scan goes on.
                        If assemblyVersion.ToString.Replace(Resources2.StringTable.GetString2(390676), "").Replace(Resources2.StringTable.GetString2(390680), "") = value.Replace(Resources2.StringTable.GetString2(390684), "").Replace(Resources2.StringTable.GetString2(390688), "") Then Return True

                    ElseIf attributeType Is GetType(AssemblyName) Then
                        If asm.GetName.Name.ToString() = value Then Return True

                    End If
                Catch
                End Try
            Next
            Return False
        End Function

#Region " Operating System Functions "

        ''' <summary>
        ''' Returns True for the Win32Windows platform and for Win32NT version 5.1. Every other NT
        ''' version and platform returns False.
        ''' </summary>
        Friend Shared Function IsLegacyWindows() As Boolean
            Dim osVersion As OperatingSystem = Environment.OSVersion
            If osVersion.Platform = PlatformID.Win32Windows Then
                Return True
            Else
                If osVersion.Platform = PlatformID.Win32NT Then
                    If osVersion.Version.Major = 4 Then
                        Return False
                    Else
                        If osVersion.Version.Major = 5 Then
                            If osVersion.Version.Minor <> 1 Then
                                Return False
                            Else
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' First looks through this assembly's types for one carrying an attribute whose full type
        ''' name matches a string-table entry. It then calls a static member of that type, named by
        ''' the same entry, with the message, and stops. Failing that it falls back to
        ''' MessageBox.Show, then to WriteLog. All exceptions are swallowed, so the caller never
        ''' sees a failure.
        ''' </summary>
        Friend Shared Sub ShowMessage(ByVal message As String)
            Try
                Try
                    Dim types As Type() = GetType(LicenseBridge).Assembly.GetTypes
                    For Each candidate As Type In types
                        For Each attribute As Object In candidate.GetCustomAttributes(False)
                            If attribute.GetType.FullName = Resources2.StringTable.GetString2(390692) Then
                                candidate.InvokeMember(Resources2.StringTable.GetString2(390692), BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {message})
                                Exit Sub
                            End If

                        Next

                    Next
                Catch
                End Try
                Try
                    MessageBox.Show(message)
                Catch
                    WriteLog(Resources2.StringTable.GetString2(390696) & message & Resources2.StringTable.GetString2(390700))
                End Try
            Catch
            End Try
        End Sub

        Friend Shared Sub WriteLog(ByVal message As String)
        End Sub

        ''' <summary>
        ''' Computes the path once and caches it in ModulePath. A failure returns "" without
        ''' caching, so the next call tries again.
        ''' </summary>
        Private Shared Function GetEntryPath() As String
            Try
                If ModulePath Is Nothing Then
                    Dim entryAssembly As Assembly = Assembly.GetEntryAssembly
                    ' With no managed entry assembly, GetModuleFileName with a null module handle
                    ' reads the current process executable into a buffer of 260 characters.
                    If entryAssembly Is Nothing Then
                        Try
                            Dim buffer As New System.Text.StringBuilder(260)
                            GetModuleFileName(IntPtr.Zero, buffer, buffer.Capacity)
                            ModulePath = System.IO.Path.GetFullPath(buffer.ToString)
                        Catch
                            Dim codeBase As String = entryAssembly.EscapedCodeBase
                            Dim codeBaseUri As New Uri(codeBase)

                            If codeBaseUri.Scheme = Resources2.StringTable.GetString2(390704) Then
                                ModulePath = UriToLocalPath(codeBase)

                            Else
                                ModulePath = codeBaseUri.ToString

                            End If
                        End Try

                    Else
                        ' EscapedCodeBase is parsed as a Uri. A scheme that matches the
                        ' string-table entry becomes a local file path; any other scheme is kept
                        ' as the full Uri text.
                        Dim codeBase As String = entryAssembly.EscapedCodeBase
                        Dim codeBaseUri As New Uri(codeBase)

                        If codeBaseUri.Scheme = Resources2.StringTable.GetString2(390708) Then
                            ModulePath = UriToLocalPath(codeBase)

                        Else
                            ModulePath = codeBaseUri.ToString

                        End If

                    End If

                End If

                Return ModulePath
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Uri.LocalPath leaves out anything after '#', so the fragment is appended back to keep
        ''' paths that contain '#' whole.
        ''' </summary>
        Friend Shared Function UriToLocalPath(ByVal uriText As String) As String
            Dim parsedUri As New Uri(uriText)
            Return parsedUri.LocalPath & parsedUri.Fragment
        End Function

        ''' <summary>
        ''' Builds the key from six sections in a fixed order. Each appends two bytes of an MD5
        ''' hash, formatted with string-table patterns, and most add a string-table separator. An
        ''' enabled source is hashed as UTF-16 text. A disabled one hashes the key text built so
        ''' far, so the result depends on which flags are set and their order.
        ''' </summary>
        Friend Shared Function BuildMachineKey(ByVal useBoardSerial As Boolean, ByVal useDriveSerial As Boolean, ByVal useProcessorId As Boolean, ByVal useDiskSerial As Boolean, ByVal useBoardId As Boolean, ByVal useUuid As Boolean) As String
            SyncLock HashLock
                Dim s As String = ""

                ' One MD5 instance is reused for every section; each ComputeHash call stands
                ' alone, so reuse does not carry state between sections.
                Dim hasher As New MD5CryptoServiceProvider
                If useBoardId Then
                    Dim hash() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadBoardId()))

                    s = hash(3).ToString(Resources2.StringTable.GetString2(390712))
                    s &= hash(11).ToString(Resources2.StringTable.GetString2(390716)) & Resources2.StringTable.GetString2(390720)
                Else
                    ' With the board-id source off, the key starts from a fixed string-table value
                    ' rather than an empty string, so later self-hashing sections have input to
                    ' hash.
                    s = Resources2.StringTable.GetString2(390724)
                End If

                If useBoardSerial Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadBoardSerialWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390728))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390732)) & Resources2.StringTable.GetString2(390736)
                Else
                    ' The fallback picks different byte positions in each section (6/7, 15/7,
                    ' 2/14, 1/9, 6/8). This keeps two disabled sections from adding the same
                    ' fragment even when their input text repeats.
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(6).ToString(Resources2.StringTable.GetString2(390740))
                    s &= vals(7).ToString(Resources2.StringTable.GetString2(390744)) & Resources2.StringTable.GetString2(390748)
                End If

                If useDriveSerial Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadDriveSerialWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390752))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390756)) & Resources2.StringTable.GetString2(390760)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(15).ToString(Resources2.StringTable.GetString2(390764))
                    s &= vals(7).ToString(Resources2.StringTable.GetString2(390768)) & Resources2.StringTable.GetString2(390772)
                End If

                If useProcessorId Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadProcessorIdWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390776))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390780)) & Resources2.StringTable.GetString2(390784)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(2).ToString(Resources2.StringTable.GetString2(390788))
                    s &= vals(14).ToString(Resources2.StringTable.GetString2(390792)) & Resources2.StringTable.GetString2(390796)
                End If

                If useDiskSerial Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadDiskSerial()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390800))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390804)) & Resources2.StringTable.GetString2(390808)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))
                    s &= vals(1).ToString(Resources2.StringTable.GetString2(390812))
                    s &= vals(9).ToString(Resources2.StringTable.GetString2(390816)) & Resources2.StringTable.GetString2(390820)
                End If

                ' The last section adds no separator, so the key ends with the final formatted
                ' byte.
                If useUuid Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadUuid()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390824))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390828))
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(6).ToString(Resources2.StringTable.GetString2(390832))
                    s &= vals(8).ToString(Resources2.StringTable.GetString2(390836))
                End If

                Return s
            End SyncLock
        End Function

        ''' <summary>
        ''' Same layout and byte positions as BuildMachineKey, except that the fourth section hashes
        ''' the MAC address reading instead of the disk serial. Keys from the two builders differ
        ''' whenever that section is enabled.
        ''' </summary>
        Friend Shared Function BuildMachineKeyAlt(ByVal useBoardSerial As Boolean, ByVal useDriveSerial As Boolean, ByVal useProcessorId As Boolean, ByVal useMacAddress As Boolean, ByVal useBoardId As Boolean, ByVal useUuid As Boolean) As String
            SyncLock HashLock
                Dim s As String = ""

                Dim hasher As New MD5CryptoServiceProvider
                If useBoardId Then
                    Dim hash() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadBoardId()))

                    s = hash(3).ToString(Resources2.StringTable.GetString2(390840))
                    s &= hash(11).ToString(Resources2.StringTable.GetString2(390844)) & Resources2.StringTable.GetString2(390848)
                Else
                    s = Resources2.StringTable.GetString2(390852)
                End If

                If useBoardSerial Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadBoardSerialWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390856))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390860)) & Resources2.StringTable.GetString2(390864)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(6).ToString(Resources2.StringTable.GetString2(390868))
                    s &= vals(7).ToString(Resources2.StringTable.GetString2(390872)) & Resources2.StringTable.GetString2(390876)
                End If

                If useDriveSerial Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadDriveSerialWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390880))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390884)) & Resources2.StringTable.GetString2(390888)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(15).ToString(Resources2.StringTable.GetString2(390892))
                    s &= vals(7).ToString(Resources2.StringTable.GetString2(390896)) & Resources2.StringTable.GetString2(390900)
                End If

                If useProcessorId Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadProcessorIdWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390904))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390908)) & Resources2.StringTable.GetString2(390912)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(2).ToString(Resources2.StringTable.GetString2(390916))
                    s &= vals(14).ToString(Resources2.StringTable.GetString2(390920)) & Resources2.StringTable.GetString2(390924)
                End If

                If useMacAddress Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadMacAddressWmi()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390928))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390932)) & Resources2.StringTable.GetString2(390936)
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))
                    s &= vals(1).ToString(Resources2.StringTable.GetString2(390940))
                    s &= vals(9).ToString(Resources2.StringTable.GetString2(390944)) & Resources2.StringTable.GetString2(390948)
                End If

                If useUuid Then
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(ReadUuid()))
                    s &= vals(3).ToString(Resources2.StringTable.GetString2(390952))
                    s &= vals(11).ToString(Resources2.StringTable.GetString2(390956))
                Else
                    Dim vals() As Byte = hasher.ComputeHash(Text.Encoding.Unicode.GetBytes(s))

                    s &= vals(6).ToString(Resources2.StringTable.GetString2(390960))
                    s &= vals(8).ToString(Resources2.StringTable.GetString2(390964))
                End If

                Return s
            End SyncLock
        End Function

#End Region

    End Class
End Namespace
