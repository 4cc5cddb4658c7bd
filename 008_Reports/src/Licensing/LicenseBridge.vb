' Sets the shared starting state for LicenseBridge, a LicenseProvider subclass: lock objects, two
' sorted-list caches, status flags, fixed-size byte buffers, identity strings and cached-value
' slots.
Imports Reports
Imports System.ComponentModel

Namespace Global.Licensing
    Partial Friend Class LicenseBridge
        Inherits LicenseProvider

        ''' <summary>
        ''' A Shared Sub New runs once, before the type is first used, so every shared field has a
        ''' value before any member reads it.
        ''' </summary>
        Shared Sub New()
            LicenseLock = New Object()
            HashLock = New Object()
            _providerCache = New SortedList()
            _licenseCache = New SortedList()
            IsLicensing = False
            IsInitialized = False
            ' Bound -1 gives a zero-length array rather than Nothing.
            KeyMaterial = New Byte(-1) {}

            ' Key bytes are supplied at build time.
            Dim payload As Byte() = New Byte(31) {}
            ' Byte(31) holds 32 bytes, since Visual Basic array bounds are inclusive.
            PayloadBytes = payload

            ' Signature bytes are supplied at build time.
            Dim signature As Byte() = New Byte(15) {}
            ' Byte(15) holds 16 bytes.
            SignatureBytes = signature

            IdPrefix = ""
            ModulePath = Nothing
            MachineId = ""
            HardwareId = ""
            _cachedLicenseKey = ""
            ' Each cached string is paired with a flag starting False, marking that no value has
            ' been stored yet.
            _hasCachedLicenseKey = False
            _cachedUserName = ""
            _hasCachedUserName = False
            _cachedDomainName = ""
            _hasCachedDomainName = False
            _cachedProcessorId = ""
            _hasCachedProcessorId = False
            _cachedHostName = ""
            _hasCachedHostName = False
            _cachedFileName = ""
            _hasCachedFileName = False
            _cachedVolumeSerial = ""
            _hasCachedVolumeSerial = False
        End Sub
    End Class
End Namespace
