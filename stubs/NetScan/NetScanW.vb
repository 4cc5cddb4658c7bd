' Stand-in for the ID-scanner SDK, namespace NetScanW. A machine with no scanner attached: device
' calls answer "scanner not found", licence calls refuse, and no card data is ever read.
Namespace NetScanW

    Public Enum _eIdData
        eID_COMMAND_OK = 1
        eID_NO_MORE_INFO = -11
    End Enum

    ''' <summary>Both are the library's TRUE, the value the callers compare with.</summary>
    Public Enum _eScannerStatus
        eSlib_SCANNER_VALID = 1
        eSlib_SCANNER_TRAY_CALIBRATION = 1
    End Enum

    Public Enum _ePaperInTray
        eSLIB_PAPER_IN_TRAY = 1
    End Enum

    Public Class StateConstatnts
        Public Const STATE_BAD_COUNTRY As Integer = -4
        Public Const STATE_BAD_STATE As Integer = -11
    End Class

    Public Enum ENUM_REGION_IDS
        RGNID_Unknown = -1
        RGNID_UnitedStates = 0
        RGNID_Canada = 1
        RGNID_Central_America = 2
        RGNID_Europe = 3
        RGNID_Australia = 4
        RGNID_Asia = 5
        RGNID_Africa = 7
    End Enum

    Public Enum ENUM_SCANNERCLASS_ERRORCODES
        SCNERR_FILEMISSING_OR_CORRUPT_FIRMWARE = -13
    End Enum

    Public Enum ENUM_SCANNER_TYPE
        SCNTYPE_Carina2V_Unknown = 0
    End Enum

    Public Class SLibExClass
        Public Property Resolution As Integer
        Public Property ScanHeight As Integer
        Public Property ScanWidth As Integer
        Public Property ScannerColorScheme As Integer

        ''' <summary>No scanner is attached: its type is none (0).</summary>
        Public ReadOnly Property ScannerType As Integer
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' IsScannerValid, IsNeedCalibration, PaperInTray and PressedButton all return the fixed
        ''' INVALID_SCANNER (-1), so none of them ever equals the value 1 that the _eScannerStatus
        ''' and _ePaperInTray members hold. The SDK reads these from the attached device instead.
        ''' </summary>
        Public ReadOnly Property IsScannerValid As Integer
            Get
                Return INVALID_SCANNER
            End Get
        End Property

        Public ReadOnly Property IsNeedCalibration As Integer
            Get
                Return INVALID_SCANNER
            End Get
        End Property

        Public ReadOnly Property PaperInTray As Integer
            Get
                Return INVALID_SCANNER
            End Get
        End Property

        Public ReadOnly Property PressedButton As Integer
            Get
                Return INVALID_SCANNER
            End Get
        End Property

        ''' <summary>
        ''' The licence string is ignored, and SCANNER_NOT_FOUND comes back on every call. The SDK's
        ''' InitLibrary depends on the licence and on a device being present.
        ''' </summary>
        Public Function InitLibrary(ByVal license As String) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        Public Function ScanToFileEx(ByVal fileName As String) As Integer
            Return SCANNER_NOT_FOUND
        End Function
    End Class

    Public Class CImage
        Public Function InitLibrary(ByVal license As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function RotateImage(ByVal source As String, ByVal angle As Integer, ByVal light As Integer, ByVal destination As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function ReformatImage(ByVal source As String, ByVal color As Integer, ByVal dpi As Integer, ByVal destination As String) As Integer
            Return LICENSE_INVALID
        End Function
    End Class

    Public Class CImageClass
        Inherits CImage
    End Class

    ''' <summary>The fields of a read card; with no licence nothing is read, so all stay empty.</summary>
    Public Class CardFields
        Public ReadOnly Property Name As String = ""
        Public ReadOnly Property NameFirst As String = ""
        Public ReadOnly Property NameMiddle As String = ""
        Public ReadOnly Property NameLast As String = ""
        Public ReadOnly Property NameSuffix As String = ""
        Public ReadOnly Property Address As String = ""
        Public ReadOnly Property City As String = ""
        Public ReadOnly Property State As String = ""
        Public ReadOnly Property Zip As String = ""
        Public ReadOnly Property Sex As String = ""
        Public ReadOnly Property DateOfBirth As String = ""
        Public ReadOnly Property IssueDate As String = ""
        Public ReadOnly Property ExpirationDate As String = ""
        Public ReadOnly Property [Class] As String = ""
        Public ReadOnly Property SocialSecurity As String = ""
        Public ReadOnly Property license As String = ""

        Public Function InitLibrary(ByVal license As String) As Integer
            Return LICENSE_INVALID
        End Function

        ''' <summary>
        ''' The body is empty, so nothing is loaded. Every field of CardFields and its subclasses
        ''' stays the empty string it was given at construction, whatever was processed before.
        ''' </summary>
        Public Sub RefreshData()
        End Sub
    End Class

    Public Class IdDataClass
        Inherits CardFields
        Public ReadOnly Property Id As String = ""
        Public ReadOnly Property County As String = ""
        Public ReadOnly Property Eyes As String = ""
        Public ReadOnly Property Hair As String = ""
        Public ReadOnly Property Height As String = ""
        Public ReadOnly Property Weight As String = ""
        Public ReadOnly Property Restriction As String = ""
        Public ReadOnly Property Audit As String = ""
        Public ReadOnly Property Endorsements As String = ""
        Public ReadOnly Property Fee As String = ""

        Public Function AutoDetectState(ByVal fileName As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function AutoDetectStateEx(ByVal fileName As String, ByRef memUsed As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function State2Id(ByVal stateName As String) As Integer
            Return NO_MATCH
        End Function

        Public Function ProcState(ByVal fileName As String, ByVal stateId As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetFaceImage(ByVal fileName As String, ByVal faceFile As String, ByVal stateId As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetSignImage(ByVal fileName As String, ByVal signFile As String, ByVal stateId As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function Id2Country(ByVal id As Integer, ByRef name As String) As Integer
            Return NO_MATCH
        End Function

        Public Function Id2State(ByVal id As Integer, ByRef name As String) As Integer
            Return NO_MATCH
        End Function

        Public Function GetFirstStateByCountry(ByVal countryId As Integer) As Integer
            Return _eIdData.eID_NO_MORE_INFO
        End Function

        Public Function GetNextStateByCountry(ByVal countryId As Integer) As Integer
            Return _eIdData.eID_NO_MORE_INFO
        End Function
    End Class

    Public Class CPassportClass
        Public ReadOnly Property NameFirst As String = ""
        Public ReadOnly Property NameMiddle As String = ""
        Public ReadOnly Property NameLast As String = ""
        Public ReadOnly Property Sex As String = ""
        Public ReadOnly Property DateOfBirth As String = ""
        Public ReadOnly Property ExpirationDate As String = ""
        Public ReadOnly Property PassportNumber As String = ""
        Public ReadOnly Property PersonalNumber As String = ""
        Public ReadOnly Property country As String = ""
        Public ReadOnly Property CountryLong As String = ""
        Public ReadOnly Property Nationality As String = ""
        Public ReadOnly Property NationalityLong As String = ""

        Public Function Init(ByVal license As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function Process(ByVal xmlFile As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetFace(ByVal faceFile As String) As Integer
            Return LICENSE_INVALID
        End Function
    End Class

    Public Class CBarCode
        Inherits CardFields

        Public Function ProcImage(ByVal fileName As String) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetRawData(ByRef rawData As String) As Integer
            Return LICENSE_INVALID
        End Function
    End Class

    Public Class CBarCodeClass
        Inherits CBarCode
    End Class

End Namespace
