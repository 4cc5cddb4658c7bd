' Sets up the provider's class-wide shared state before the type is first used: two lock objects,
' two sorted tables, load and check flags, cipher key and IV buffers, key strings, and a set of
' cached identifier strings. Each cached string is paired with a Boolean flag, and all of them
' start empty or False here.
Imports App.Settings
Imports System.ComponentModel

Namespace Global.Licensing
    Partial Friend Class ActivationLicenseProvider
        Inherits LicenseProvider

        ''' <summary>
        ''' A Shared Sub New runs once per application domain, before any shared member is accessed.
        ''' </summary>
        Shared Sub New()
            _syncRoot = New Object()
            _cacheLock = New Object()
            ' A SortedList keeps its entries ordered by key, and the validator table below does
            ' the same.
            _licenseTable = New SortedList()
            _validatorTable = New SortedList()
            _isLoaded = False
            _isChecked = False
            _emptyBytes = New Byte() {}

            ' Cipher key (32 bytes): supply the product's key material here.
            Dim key As Byte() = New Byte(31) {}
            ' The key buffer is 32 bytes and the IV buffer below is 16 bytes, the sizes the
            ' comments above require.
            _cipherKey = key

            ' Initialisation vector (16 bytes): supply the product's key material here.
            Dim iv As Byte() = New Byte(15) {}
            _cipherIV = iv

            KeyPrefix = ""
            _cachedLicense = Nothing
            MachineKey = ""
            SystemKey = ""
            ' Each identifier cache has its own Done flag, so whether a value was filled in is
            ' tracked apart from the string's contents.
            _cachedPhysicalSerial = ""
            _physicalSerialDone = False
            _cachedVolumeKey = ""
            _volumeKeyDone = False
            _cachedNetworkId = ""
            _networkIdDone = False
            _cachedBoardKey = ""
            _boardKeyDone = False
            _cachedPrimaryValue = ""
            _primaryValueDone = False
            _cachedAdapterName = ""
            _adapterNameDone = False
            _cachedDiskName = ""
            _diskNameDone = False
        End Sub
    End Class
End Namespace
