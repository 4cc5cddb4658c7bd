' Stand-in for the ID-scanner SDK, namespace NetScanWex (the extended objects). A machine with no
' scanner attached: device calls answer "scanner not found", licence and activation calls refuse.
Namespace NetScanWex

    Public Enum _eIdEx
        eIE_NO_MORE_INFO = -9
        eIE_WRONG_COUNTRY_NAME = -4
    End Enum

    Public Class StateConstatntsEX
        Public Const STATE_UNSUPPORTED As Integer = -9
    End Class

    Public Class SLibEx
        Public Property DefaultScanner As Short
        Public Property Duplex As Integer
        Public Property InOutScan As Integer
        Public Property IgnorePitWhileScan As Integer
        Public Property UseFixedModel As Integer
        Public Property ExtractIR As Integer
        Public Property ExtractUV As Integer
        Public Property SetCenteredImage As Integer

        ''' <summary>
        ''' This is fixed at 0, so a loop from 0 to TotalConnecetedScanners - 1 runs no times. The
        ''' SDK reports the number of devices actually attached.
        ''' </summary>
        Public ReadOnly Property TotalConnecetedScanners As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property IsFrontIrImageReady As Integer
            Get
                Return SCANNER_NOT_FOUND
            End Get
        End Property

        Public ReadOnly Property IsFrontUvImageReady As Integer
            Get
                Return SCANNER_NOT_FOUND
            End Get
        End Property

        Public Function InitLibraryEx(ByVal license As String, ByVal mode As Integer, ByVal caller As String) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        ''' <summary>
        ''' UnInitEx returns 1 whatever the mode, even though InitLibraryEx never succeeds here. It
        ''' is the only member in this file that answers with 1.
        ''' </summary>
        Public Function UnInitEx(ByVal mode As Integer) As Integer
            Return 1
        End Function

        Public Function CalibrateScannerEx() As Integer
            Return SCANNER_NOT_FOUND
        End Function

        Public Function ScanToFileExBack(ByVal fileName As String) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        Public Function AssignScanner(ByVal index As Integer) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        Public Function SetCurrentScannerIndex(ByVal index As Integer) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        Public Function SetRemoteIP(ByVal address As String, ByVal port As Short, ByVal mode As Integer) As Integer
            Return SCANNER_NOT_FOUND
        End Function

        ''' <summary>No TWAIN support is loaded here.</summary>
        Public Function GetFirstTwainSource(ByRef sourceName As String) As Integer
            Return TWAIN_NOT_LOADED
        End Function

        Public Function GetNextTwainSource(ByRef sourceName As String) As Integer
            Return TWAIN_NOT_LOADED
        End Function

        Public Function SetTwainScanner(ByVal sourceName As String) As Integer
            Return TWAIN_NOT_LOADED
        End Function
    End Class

    Public Class SLibExClass
        Inherits SLibEx
    End Class

    Public Class CImage
        Public Function GetImageBufferData(ByVal format As String, ByRef buffer As String) As Integer
            Return LICENSE_INVALID
        End Function
    End Class

    Public Class CImageClass
        Inherits CImage
    End Class

    Public Class IdDataClass
        Public ReadOnly Property DateOfBirth4 As String = ""
        Public ReadOnly Property IssueDate4 As String = ""
        Public ReadOnly Property ExpirationDate4 As String = ""
        ''' <summary>
        ''' The authentication and watermark properties hold LICENSE_INVALID from construction.
        ''' RefreshAuthenticationStatus and ActivateDmAuthentication cannot change them, so they
        ''' read the same before and after any call.
        ''' </summary>
        Public ReadOnly Property GeneralWaterMark As Integer = LICENSE_INVALID
        Public ReadOnly Property DobDateAuthentication As Integer = LICENSE_INVALID
        Public ReadOnly Property IssueDateAuthentication As Integer = LICENSE_INVALID
        Public ReadOnly Property LicenseAuthentication As Integer = LICENSE_INVALID
        Public ReadOnly Property StateAuthentication As Integer = LICENSE_INVALID

        Public Sub ResetIDFields()
        End Sub

        Public Function RegionSet(ByVal value As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function RegionSetDetectionSequence(ByVal r1 As Integer, ByVal r2 As Integer, ByVal r3 As Integer, ByVal r4 As Integer, ByVal r5 As Integer, ByVal r6 As Integer, ByVal r7 As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function ActivateDmAuthentication(ByVal value As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function RefreshAuthenticationStatus() As Integer
            Return LICENSE_INVALID
        End Function

        Public Function DetectProcessDuplexEX(ByVal frontFile As String, ByVal backFile As String, ByVal stateId As Integer, ByRef value1 As Integer, ByRef value2 As Integer, ByRef value3 As Integer, ByVal mode As Short) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetFaceImageDuplex(ByVal frontFile As String, ByVal backFile As String, ByVal faceFile As String, ByVal stateId As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        Public Function GetSignatureImageDuplex(ByVal frontFile As String, ByVal backFile As String, ByVal signFile As String, ByVal stateId As Integer) As Integer
            Return LICENSE_INVALID
        End Function

        ''' <summary>The region, country and state tables come with the licensed library: none here.</summary>
        Public Function RegionGetFirst() As Integer
            Return _eIdEx.eIE_NO_MORE_INFO
        End Function

        Public Function RegionGetNext() As Integer
            Return _eIdEx.eIE_NO_MORE_INFO
        End Function

        Public Function RegionGetNameById(ByVal id As Integer, ByRef name As String) As Integer
            Return NO_MATCH
        End Function

        Public Function RegionGetIdByName(ByVal name As String, ByRef id As Integer) As Integer
            Return NO_MATCH
        End Function

        Public Function RegionGetFirstCountry(ByVal regionId As Integer) As Integer
            Return _eIdEx.eIE_NO_MORE_INFO
        End Function

        Public Function RegionGetNextCountry(ByVal regionId As Integer) As Integer
            Return _eIdEx.eIE_NO_MORE_INFO
        End Function

        Public Function Country2Id(ByVal countryName As String) As Integer
            Return _eIdEx.eIE_WRONG_COUNTRY_NAME
        End Function
    End Class

    Public Class CPassportClass
        Public ReadOnly Property DateOfBirth4 As String = ""
        Public ReadOnly Property IssueDate As String = ""
        Public ReadOnly Property IssueDate4 As String = ""
        Public ReadOnly Property ExpirationDate4 As String = ""

        Public Function GetSignature(ByVal xmlFile As String, ByVal signFile As String) As Integer
            Return LICENSE_INVALID
        End Function
    End Class

    Public Class CBarCode
        Public ReadOnly Property Eyes As String = ""
        Public ReadOnly Property Hair As String = ""
        Public ReadOnly Property Height As String = ""
        Public ReadOnly Property Weight As String = ""
    End Class

    Public Class CBarCodeClass
        Inherits CBarCode
    End Class

    ''' <summary>Activation always refuses: the key is reported invalid and the machine not activated.</summary>
    Public Class CActivateSwClass
        Public Function ActivateOnServer(ByVal key As String) As Integer
            Return ACTIVATION_INVALID
        End Function

        Public Function IsActivated() As Integer
            Return 0
        End Function
    End Class

End Namespace
