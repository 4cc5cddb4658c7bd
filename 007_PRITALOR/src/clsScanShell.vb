' Wraps the NetScanW and NetScanWex scanner libraries to scan an ID card, passport or barcode card
' and expose the extracted identity fields as read-only properties. A caller sets CardScanner and
' the folder and file-name properties, then calls ScanID. ScanID runs initCardScannerLibrary, then
' scanDocument, then one processing branch picked by the scanner type, and copies the library's
' results into the m_str and m_dt fields. Library status codes are negative Integers on failure
' and are turned into message boxes by displayScanShellError, while exceptions go to displayError.
' ScannerMaintenance uses the same initialization before calibrating.
Option Strict On
Imports NetScanWex
Imports NetScanW
''' <summary>
''' Each instance owns its own library objects and result fields. Results persist between ScanID
''' calls and are overwritten only by the branch that runs, so a field the branch skips keeps an
''' earlier scan's value.
''' </summary>
Friend Class clsScanShell

#Region " Members "

    ''' <summary>
    ''' Values written to mObjScanLibEx.DefaultScanner. initCardScannerLibrary maps ScannerType to
    ''' them: 1 gives CSSN_800 (2), 2 gives CSSN_1000 (4), 3 gives CSSN_IDR (13), 4 gives
    ''' CSSN_PASSPORT (19) and 5 gives CSSN_800DXN (15).
    ''' </summary>
    Private Const CSSN_NONE As Integer = 0
    Private Const CSSN_800 As Integer = 2
    Private Const CSSN_800N As Integer = 3
    Private Const CSSN_1000 As Integer = 4
    ''' <summary>
    ''' CSSN_IDR is also passed to RegionSetDetectionSequence in ScanID before state auto-detection.
    ''' </summary>
    Public Const CSSN_IDR As Integer = 13
    Public Const CSSN_800DXN As Integer = 15
    Public Const CSSN_PASSPORT As Integer = 19

    ''' <summary>
    ''' The code mixes the two library families. InitLibrary, IsScannerValid, the scan settings and
    ''' ScanToFileEx go to the NetScanW object, while DefaultScanner, Duplex and CalibrateScannerEx
    ''' go to the NetScanWex object.
    ''' </summary>
    Private mObjScanLib As NetScanW.SLibExClass = New NetScanW.SLibExClass
    Private mObjScanLibEx As NetScanWex.SLibExClass = New NetScanWex.SLibExClass
    ''' <summary>
    ''' Used for the 180-degree rotation of Snapshell scans and for its own InitLibrary call.
    ''' </summary>
    Private mObjImage As NetScanW.CImageClass = New NetScanW.CImageClass
    Private mObjImageEx As NetScanWex.CImageClass = New NetScanWex.CImageClass
    ''' <summary>
    ''' mObjIdData does state detection and field extraction. mObjIdDataEx serves ResetIDFields, the
    ''' detection-sequence setup, the state dialog and duplex detection.
    ''' </summary>
    Private mObjIdData As NetScanW.IdDataClass = New NetScanW.IdDataClass
    Private mObjIdDataEx As NetScanWex.IdDataClass = New NetScanWex.IdDataClass
    Private mObjPassport As NetScanW.CPassportClass = New NetScanW.CPassportClass
    Private mObjPassportEx As NetScanWex.CPassportClass = New NetScanWex.CPassportClass
    ''' <summary>
    ''' Declared through the CBarCode interface type but built from CBarCodeClass. It is initialized
    ''' only for the ScanShell_800DXN scanner.
    ''' </summary>
    Private mObjBarCode As NetScanW.CBarCode = New NetScanW.CBarCodeClass
    Private mObjBarCodeEx As NetScanWex.CBarCode = New NetScanWex.CBarCodeClass

    ''' <summary>
    ''' These are instance fields rather than Const, but they are still used as Select Case values.
    ''' An eight-digit hex literal becomes a negative Integer: &amp;HFFFFFFEC is -20, &amp;HFFFFFFEB
    ''' is -21 and &amp;HFFFFFFEA is -22, so the `&lt; 0` checks treat them as errors.
    ''' </summary>
    Private LICENSE_VALID As Integer = &H1
    Private LICENSE_EXPIRED As Integer = &HFFFFFFEC
    Private LICENSE_INVALID As Integer = &HFFFFFFEB
    Private LICENSE_DOES_NOT_MATCH_LIBRARY As Integer = &HFFFFFFEA
    ''' <summary>
    ''' ID_ERR_NO_NEXT_COUNTRY (-9) is the starting value handed to DetectProcessDuplexEX in the
    ''' barcode branch. ID_TRUE (1) is passed to RegionSet there.
    ''' </summary>
    Private ID_ERR_NO_NEXT_COUNTRY As Integer = &HFFFFFFF7
    Private ID_ERR_NO_NEXT_STATE As Integer = &HFFFFFFF5
    ''' <summary>
    ''' ID_ERR_NO_MATCH is -4, the same value as SLIB_ERR_SCANNER_NOT_FOUND.
    ''' </summary>
    Private ID_ERR_NO_MATCH As Integer = &HFFFFFFFC
    Private ID_TRUE As Integer = &H1


#End Region

#Region " Constant "

    ''' <summary>
    ''' Passed unchanged to every InitLibrary/Init call in initCardScannerLibrary.
    ''' </summary>
    Const LICENSE_VALUE As String = "YOUR-LICENSE-KEY"

    '====================================================================
    ' The following constants are error numbers.
    ' Negative numbers mean an error.
    ' Positive numbers are real results of functions and are not errors.
    Const SLIB_LIBRARY_ALREADY_INITIALIZED As Integer = -13
    ''' <summary>
    ''' -14 is also the value of ID_ERR_FACE_IMAGE_NOT_FOUND. Because displayScanShellError checks
    ''' this constant first, any -14 status is shown with the driver-not-found text.
    ''' </summary>
    Const SLIB_ERR_DRIVER_NOT_FOUND As Integer = -14
    Const GENERAL_ERR_PLUG_NOT_FOUND As Integer = -200  '-200 = -( 100 + 100)
    Const SLIB_ERR_NONE As Integer = &H1&
    ''' <summary>
    ''' Hex values from &amp;HFFFFFFFF down to &amp;HFFFFFFF4 are the Integers -1 to -12, so SLIB
    ''' codes run from -1 (invalid scanner) to -12 (out of memory), and 1 means success.
    ''' </summary>
    Const SLIB_ERR_INVALID_SCANNER As Integer = &HFFFFFFFF
    Const SLIB_ERR_SCANNER_GENERAL_FAIL As Integer = &HFFFFFFFE
    Const SLIB_ERR_CANCELED_BY_USER As Integer = &HFFFFFFFD
    Const SLIB_ERR_SCANNER_NOT_FOUND As Integer = &HFFFFFFFC
    Const SLIB_ERR_HARDWARE_ERROR As Integer = &HFFFFFFFB
    Const SLIB_ERR_PAPER_FED_ERROR As Integer = &HFFFFFFFA
    Const SLIB_ERR_SCANABORT As Integer = &HFFFFFFF9
    Const SLIB_ERR_NO_PAPER As Integer = &HFFFFFFF8
    Const SLIB_ERR_PAPER_JAM As Integer = &HFFFFFFF7
    Const SLIB_ERR_FILE_IO_ERROR As Integer = &HFFFFFFF6
    Const SLIB_ERR_PRINTER_PORT_USED As Integer = &HFFFFFFF5
    Const SLIB_ERR_OUT_OF_MEMORY As Integer = &HFFFFFFF4

    '***********************************************************************
    ' Recoverable Errors.
    Const SLIB_ERR_BAD_WIDTH_PARAM As Integer = &HFFFFFFFE
    ''' <summary>
    ''' These codes reuse -2 and -3, the values of SLIB_ERR_SCANNER_GENERAL_FAIL and
    ''' SLIB_ERR_CANCELED_BY_USER. A status number alone cannot tell which module produced it.
    ''' </summary>
    Const SLIB_ERR_BAD_HEIGHT_PARAM As Integer = &HFFFFFFFD

    ' Error of document types.
    Const ID_ERR_STATE_NOT_SUPORTED As Integer = &HFFFFFFFE
    ''' <summary>
    ''' Also -2. SLIB_ERR_BAD_PARAM, ID_ERR_STATE_NOT_SUPORTED, SLIB_ERR_BAD_WIDTH_PARAM and
    ''' SLIB_ERR_SCANNER_GENERAL_FAIL all share this value.
    ''' </summary>
    Const SLIB_ERR_BAD_PARAM As Integer = &HFFFFFFFE

    ' Error of Magnetic reader.
    Const MAG_ERR_NO_READER_FOUND As Integer = &HFFFFFFE1

    ' Errors during State/country retrieve.
    Const ID_ERR_USA_TEMPLATES_NOT_FOUND As Integer = &HFFFFFFF0
    ''' <summary>
    ''' -132. It comes right after the IMG_ERR codes -130 and -131.
    ''' </summary>
    Const INVALID_INTERNAL_IMAGE As Integer = &HFFFFFF7C
    ''' <summary>
    ''' -15. AutoDetectState returning this or ID_ERR_STATE_NOT_SUPORTED (-2) makes ScanID open the
    ''' manual state-selection dialog.
    ''' </summary>
    Const ID_ERR_STATE_NOT_RECOGNIZED As Integer = &HFFFFFFF1

    '***********************************************************************
    ' Types of scans supportes by the library
    Const GRAY_COLOR As Integer = &H1
    ''' <summary>
    ''' The colour values are 1, 2 and 4. scanDocument only ever sets TRUECOLOR, and only for
    ''' scanners other than ScanShell_800DXN.
    ''' </summary>
    Const BW As Integer = &H2
    Const TRUECOLOR As Integer = &H4

    '***********************************************************************
    ' Some possible results of a Boolean function return.
    Const SLIB_FALSE As Integer = &H0
    Const SLIB_TRUE As Integer = &H1

    '***********************************************************************
    ' Possible angles that can be set. The angles are measure clockwise.
    Const ANGLE_0 As Integer = &H0
    ''' <summary>
    ''' These are codes 0 to 3, not degrees. scanDocument passes ANGLE_180 (2) to RotateImage.
    ''' </summary>
    Const ANGLE_90 As Integer = &H1
    Const ANGLE_180 As Integer = &H2
    Const ANGLE_270 As Integer = &H3

    '***********************************************************************
    ' Special destination of Save functions.
    Const SAVE_TO_FILE As Integer = &H0
    ''' <summary>
    ''' SAVE_TO_FILE (0) makes RotateImage write its result to the file path given as the last
    ''' argument.
    ''' </summary>
    Const SAVE_TO_CLIPBOARD As Integer = &H1

    '***********************************************************************
    ' The following constants are error numbers from ID module.
    ' Negative numbers mean an error.
    Const ID_ERR_NONE As Integer = &H1
    ''' <summary>
    ''' ID-module success is 1, not 0. The barcode branch treats any DetectProcessDuplexEX result of
    ''' 1 or more as a usable state ID.
    ''' </summary>
    Const ID_ERR_BAD_PARAM As Integer = &HFFFFFFFD
    Const ID_ERR_FILE_OPEN As Integer = &HFFFFFFFB
    Const ID_BAD_DESTINATION_FILE As Integer = &HFFFFFFFA
    Const ID_ERR_FEATURE_NOT_SUPPORTED As Integer = &HFFFFFFF9
    Const ID_ERR_CANNOT_DELETE_DESTINATION_IMAGE As Integer = &HFFFFFFF4
    Const ID_ERR_CANNOT_COPY_TO_DESTONATION As Integer = &HFFFFFFF3
    Const ID_ERR_FACE_IMAGE_NOT_FOUND As Integer = &HFFFFFFF2

    '***********************************************************************
    ' Bar Code module errors. Negative numbers for error. Positive and zero are success.
    Public Const BC_ERR_NONE As Integer = &H1
    Public Const BC_ERR_BAD_PARAM As Integer = &HFFFFFFFF
    ''' <summary>
    ''' No barcode found is 0, not a negative number. That is why ScanID checks ProcImage with `&lt;
    ''' 1` instead of `&lt; 0`, so an empty result is handled as a failure.
    ''' </summary>
    Public Const BC_ERR_NO_BC_FOUND As Integer = &H0

    '***********************************************************************
    ' CImage class errors.
    Public Const IMG_ERR_SUCCESS As Integer = &H0
    ''' <summary>
    ''' Image-module success is 0 (IMG_ERR_SUCCESS), matching the `&lt;&gt; 0` test on
    ''' mObjImage.InitLibrary. The errors run from -100 to -108, then -130 and -131.
    ''' </summary>
    Public Const IMG_ERR_FILE_OPEN As Integer = &HFFFFFF9C
    Public Const IMG_ERR_BAD_ANGLE_0 As Integer = &HFFFFFF9B
    Public Const IMG_ERR_BAD_ANGLE_1 As Integer = &HFFFFFF9A
    Public Const IMG_ERR_BAD_DESTINATION As Integer = &HFFFFFF99
    Public Const IMG_ERR_FILE_SAVE_TO_FILE As Integer = &HFFFFFF98
    Public Const IMG_ERR_FILE_SAVE_TO_CLIPBOARD As Integer = &HFFFFFF97
    Public Const IMG_ERR_FILE_OPEN_FIRST As Integer = &HFFFFFF96
    Public Const IMG_ERR_FILE_OPEN_SECOND As Integer = &HFFFFFF95
    Public Const IMG_ERR_COMB_TYPE As Integer = &HFFFFFF94
    Public Const IMG_ERR_BAD_COLOR As Integer = &HFFFFFF7E
    Public Const IMG_ERR_BAD_DPI As Integer = &HFFFFFF7D

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' These numbers are what callers pass to CardScanner. They are stored as strings and compared
    ''' via CStr, so CStr(ScanShell_800DXN) is "5".
    ''' </summary>
    Private Enum ScannerType
        ScanShell_800 = 1
        ScanShell_1000 = 2
        Snapshell = 3
        Snapshell_Passport = 4
        ScanShell_800DXN = 5
    End Enum
    ''' <summary>
    ''' Calibrate is 1, CleanTray 2 and Clean 3 through implicit increment. ScannerMaintenance
    ''' compares its Integer argument against these values.
    ''' </summary>
    Private Enum MaintenanceType
        Calibrate = 1
        CleanTray
        Clean
    End Enum

#End Region

#Region " Declare Variables "

    ''' <summary>
    ''' Holds the scanner type as a decimal string such as "1". It stays Nothing until CardScanner
    ''' is set, and then none of the scanner branches match.
    ''' </summary>
    Private m_strCardScanner As String
    ''' <summary>
    ''' Concatenated directly with m_strIDFileName, with no separator added, so it must end with a
    ''' path separator.
    ''' </summary>
    Private m_strCardScannerFolder As String
    Private m_strIDFileName As String
    ''' <summary>
    ''' Concatenated directly with m_strFaceFileName when face images are saved.
    ''' </summary>
    Private m_strFaceScannerFolder As String
    Private m_strFaceFileName As String

    Private m_strFirstName As String
    Private m_strMiddleName As String
    Private m_strLastName As String
    Private m_strAddress As String
    Private m_strCity As String
    Private m_strState As String
    Private m_strZip As String
    Private m_strCountry As String
    ''' <summary>
    ''' 0 when the library's sex field starts with "M" or is blank, otherwise 1.
    ''' </summary>
    Private m_byteGender As Byte
    ''' <summary>
    ''' The dates keep DateTime's default until a scan returns a string that IsDate accepts.
    ''' </summary>
    Private m_dtDOB As DateTime
    Private m_strIDNumber As String
    Private m_dtIssueDate As DateTime
    Private m_dtIDExpireDate As DateTime
    ''' <summary>
    ''' Filled only by the ScanShell_800DXN branch and reset to "" by the other branches.
    ''' </summary>
    Private m_strBarcodeRawData As String

#End Region

#Region " Properties "

    ''' <summary>
    ''' Stores the integer as its decimal string, so CardScanner = 5 stores "5", which matches
    ''' CStr(ScannerType.ScanShell_800DXN).
    ''' </summary>
    Public WriteOnly Property CardScanner() As Integer
        Set(ByVal Value As Integer)
            m_strCardScanner = CStr(Value)
        End Set
    End Property

    Public Property CardScannerFolder() As String
        Get
            Return m_strCardScannerFolder
        End Get
        Set(ByVal Value As String)
            m_strCardScannerFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' scanDocument writes the scan to CardScannerFolder &amp; IDFileName. The barcode branch
    ''' derives the _back.jpg and -back.jpg names from this file name without its extension.
    ''' </summary>
    Public Property IDFileName() As String
        Get
            Return m_strIDFileName
        End Get
        Set(ByVal Value As String)
            m_strIDFileName = Value
        End Set
    End Property

    Public Property FaceScannerFolder() As String
        Get
            Return m_strFaceScannerFolder
        End Get
        Set(ByVal Value As String)
            m_strFaceScannerFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty value, or Nothing (which VB compares equal to ""), skips face extraction in every
    ''' branch.
    ''' </summary>
    Public Property FaceFileName() As String
        Get
            Return m_strFaceFileName
        End Get
        Set(ByVal Value As String)
            m_strFaceFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' The read-only results are set by ScanID and keep their values until another scan overwrites
    ''' them.
    ''' </summary>
    Public ReadOnly Property FirstName() As String
        Get
            Return m_strFirstName
        End Get
    End Property

    Public ReadOnly Property MiddleName() As String
        Get
            Return m_strMiddleName
        End Get
    End Property

    Public ReadOnly Property LastName() As String
        Get
            Return m_strLastName
        End Get
    End Property
    Public ReadOnly Property Address() As String
        Get
            Return m_strAddress
        End Get
    End Property
    Public ReadOnly Property City() As String
        Get
            Return m_strCity
        End Get
    End Property
    ''' <summary>
    ''' Holds the caller's strState when one was passed to the ID-card branch. It is blank after a
    ''' passport scan.
    ''' </summary>
    Public ReadOnly Property State() As String
        Get
            Return m_strState
        End Get
    End Property
    Public ReadOnly Property Zip() As String
        Get
            Return m_strZip
        End Get
    End Property
    ''' <summary>
    ''' For ID cards this is the caller's strCountry, or the library's County field if strCountry is
    ''' "". Passports use CountryLong, and barcode scans always use the caller's strCountry.
    ''' </summary>
    Public ReadOnly Property Country() As String
        Get
            Return m_strCountry
        End Get
    End Property

    Public ReadOnly Property Gender() As Byte
        Get
            Return m_byteGender
        End Get
    End Property

    Public ReadOnly Property DOB() As DateTime
        Get
            Return m_dtDOB
        End Get
    End Property

    Public ReadOnly Property IDNumber() As String
        Get
            Return m_strIDNumber
        End Get
    End Property

    ''' <summary>
    ''' Set only by the ID-card branch. Passport and barcode scans leave whatever an earlier scan
    ''' stored.
    ''' </summary>
    Public ReadOnly Property IDIssueDate() As DateTime
        Get
            Return m_dtIssueDate
        End Get
    End Property

    Public ReadOnly Property IDExpireDate() As DateTime
        Get
            Return m_dtIDExpireDate
        End Get
    End Property
    Public ReadOnly Property BarcodeRawData() As String
        Get
            Return m_strBarcodeRawData
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Shows at most one message box for a status code. Select Case runs only the first Case that
    ''' matches, so a shared value such as -2 always shows the "General failure" text, and any code
    ''' with no Case, for example a success value of 1, shows nothing.
    ''' </summary>
    Private Sub displayScanShellError(ByVal intResult As Integer)
        ' Just an example how to display an error.
        Select Case intResult
            Case LICENSE_EXPIRED
                ' license expired
                MsgBox("Error: License Expired!", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_LIBRARY_ALREADY_INITIALIZED
                MsgBox("Error: Library is already loaded.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
                'This will happen if the form where scanner is used is open serveral times
            Case SLIB_ERR_SCANNER_NOT_FOUND
                MsgBox("Error: The scanner is not connected to the PC. Please connect and re-start the application.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_DRIVER_NOT_FOUND
                MsgBox("Error: The scanner's driver was not found. Please re-install the driver and re-start the application.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case LICENSE_INVALID
                MsgBox("Error: License Invalid for SKD.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case LICENSE_DOES_NOT_MATCH_LIBRARY
                MsgBox("Error: License Invalid for Library.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case GENERAL_ERR_PLUG_NOT_FOUND
                ' dev is unplugged or license expired.
                MsgBox("Error: The scanner is not attached or license expired.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_SCANNER_GENERAL_FAIL
                MsgBox("ERROR: General failure.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_CANCELED_BY_USER
                MsgBox("ERROR: Scan canceled by the user.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_SCANNER_NOT_FOUND
                MsgBox("ERROR: Scanner not found.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_HARDWARE_ERROR
                MsgBox("ERROR: Hardware failure.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_PAPER_FED_ERROR
                MsgBox("ERROR: Paper feed problem.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_SCANABORT
                MsgBox("Message", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_NO_PAPER
                MsgBox("ERROR: No paper found.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_PAPER_JAM
                MsgBox("ERROR: Paper jammed.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_FILE_IO_ERROR
                MsgBox("ERROR: Hardware IO failure.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_PRINTER_PORT_USED
                MsgBox("ERROR: Printer port already used by other utility (for parallel models only).", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_OUT_OF_MEMORY
                MsgBox("ERROR: Out of memory.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            ' -1 reaches this Case first, so a failed State2Id lookup that leaves intActualID at
            ' -1 is reported with this text.
            Case SLIB_ERR_INVALID_SCANNER
                MsgBox("ERROR: Scanner type is not supported.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case ID_ERR_USA_TEMPLATES_NOT_FOUND
                MsgBox("ERROR: USA template database file not found - using the current state from the list.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case INVALID_INTERNAL_IMAGE
                MsgBox("ERROR: No image found in the scanner's image buffer - using the current state from the list.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case ID_ERR_STATE_NOT_RECOGNIZED
                MsgBox("ERROR: State recognision faild - using the current state from the list.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case ID_ERR_STATE_NOT_SUPORTED
                MsgBox("ERROR: State recognision faild - using the current state from the list.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case LICENSE_INVALID
                MsgBox("ERROR: Invalid license - using the current state from the list.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case GENERAL_ERR_PLUG_NOT_FOUND
                MsgBox("ERROR: Plug (scanner) not found.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case GENERAL_ERR_PLUG_NOT_FOUND
                MsgBox("ERROR: Plug (scanner) not found.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case LICENSE_EXPIRED
                MsgBox("ERROR: License expired!", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case LICENSE_INVALID
                MsgBox("ERROR: License does not match this type of library.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case SLIB_ERR_INVALID_SCANNER
                MsgBox("ERROR: Scanner is not connected/responding.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case ID_ERR_STATE_NOT_SUPORTED
                MsgBox("ERROR: State type is not supported.", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
            Case BC_ERR_BAD_PARAM
                MsgBox("BC_ERR_BAD_PARAM")
            ' Matches 0. A barcode ProcImage result of 0 arrives here through ScanID's `< 1`
            ' check.
            Case BC_ERR_NO_BC_FOUND
                MsgBox("BC_ERR_NO_BC_FOUND")
            Case IMG_ERR_FILE_OPEN
                MsgBox("IMG_ERR_FILE_OPEN")
            Case IMG_ERR_BAD_ANGLE_0
                MsgBox("IMG_ERR_BAD_ANGLE_0")
            Case IMG_ERR_BAD_ANGLE_1
                MsgBox("IMG_ERR_BAD_ANGLE_1")
            Case IMG_ERR_BAD_DESTINATION
                MsgBox("IMG_ERR_BAD_DESTINATION")
            Case IMG_ERR_FILE_SAVE_TO_FILE
                MsgBox("IMG_ERR_FILE_SAVE_TO_FILE")
            Case IMG_ERR_FILE_SAVE_TO_CLIPBOARD
                MsgBox("IMG_ERR_FILE_SAVE_TO_CLIPBOARD")
            Case IMG_ERR_FILE_OPEN_FIRST
                MsgBox("IMG_ERR_FILE_OPEN_FIRST")
            Case IMG_ERR_FILE_OPEN_SECOND
                MsgBox("IMG_ERR_FILE_OPEN_SECOND")
            Case IMG_ERR_COMB_TYPE
                MsgBox("IMG_ERR_COMB_TYPE")
            Case IMG_ERR_BAD_COLOR
                MsgBox("IMG_ERR_BAD_COLOR")
            Case IMG_ERR_BAD_DPI
                MsgBox("IMG_ERR_BAD_DPI")
            Case INVALID_INTERNAL_IMAGE
                MsgBox("INVALID_INTERNAL_IMAGE")
        End Select
    End Sub

    ''' <summary>
    ''' Selects the scanner model, then initializes the scan, ID, image and, depending on the model,
    ''' passport or barcode modules. Failures show messages and the steps carry on. The return value
    ''' is decided only at the end by blnError, which is set by exceptions and by a negative
    ''' scan-library result. A nonzero status from the ID, image, passport or barcode modules shows
    ''' its message without setting blnError.
    ''' </summary>
    Private Function initCardScannerLibrary() As Boolean

        ' Stays False unless a step fails. The assignments to initCardScannerLibrary inside the
        ' Try blocks are overwritten by the final If.
        Dim blnError As Boolean = False
        Dim lngResult As Integer
        ' Any other scanner value, including Nothing, skips every initialization and falls through
        ' to return True.
        If m_strCardScanner = CStr(ScannerType.ScanShell_800) OrElse m_strCardScanner = CStr(ScannerType.ScanShell_1000) OrElse m_strCardScanner = CStr(ScannerType.Snapshell) OrElse _
                                  m_strCardScanner = CStr(ScannerType.Snapshell_Passport) OrElse m_strCardScanner = CStr(ScannerType.ScanShell_800DXN) Then
            Try
                Select Case m_strCardScanner
                    Case CStr(ScannerType.ScanShell_800)
                        mObjScanLibEx.DefaultScanner = CSSN_800
                    Case CStr(ScannerType.ScanShell_800DXN)
                        mObjScanLibEx.DefaultScanner = CSSN_800DXN
                    Case CStr(ScannerType.ScanShell_1000)
                        mObjScanLibEx.DefaultScanner = CSSN_1000
                    Case CStr(ScannerType.Snapshell)
                        mObjScanLibEx.DefaultScanner = CSSN_IDR
                    Case CStr(ScannerType.Snapshell_Passport)
                        mObjScanLibEx.DefaultScanner = CSSN_PASSPORT
                End Select
            Catch errScanner As Exception
                Call displayError("initCardScannerLibrary -> DefaultScanner -> " & errScanner.Source, errScanner.Message, errScanner.ToString)
                initCardScannerLibrary = False
                blnError = True
            End Try
            Try
                lngResult = mObjScanLib.InitLibrary(LICENSE_VALUE)
                ' -13 returns True right away, so on a repeat call the ID, image, passport and
                ' barcode modules are not initialized again.
                If lngResult = SLIB_LIBRARY_ALREADY_INITIALIZED Then
                    'Do nothing
                    'This will happen if the form where scanner is used is open serveral times
                    initCardScannerLibrary = True
                    Exit Function
                ElseIf lngResult < 0 Then
                    Call displayScanShellError(lngResult)
                    initCardScannerLibrary = False
                    blnError = True
                End If
            Catch errObjScanLib As Exception
                Call displayError("initCardScannerLibrary -> gObjScanLib.InitLibrary -> " & errObjScanLib.Source, errObjScanLib.Message, errObjScanLib.ToString)
                initCardScannerLibrary = False
                blnError = True
            End Try
            Try
                lngResult = mObjIdData.InitLibrary(LICENSE_VALUE)
                ' Any nonzero result, including a positive one, goes to displayScanShellError. A
                ' value with no matching Case shows nothing, and blnError stays unchanged.
                If lngResult <> 0 Then
                    Call displayScanShellError(lngResult)
                    initCardScannerLibrary = False
                End If
            Catch errObjIDData As Exception
                Call displayError("initCardScannerLibrary -> gobjIDData.InitLibrary -> " & errObjIDData.Source, errObjIDData.Message, errObjIDData.ToString)
                initCardScannerLibrary = False
                blnError = True
            End Try
            Try
                lngResult = mObjImage.InitLibrary(LICENSE_VALUE)
                If lngResult <> 0 Then
                    Call displayScanShellError(lngResult)
                    initCardScannerLibrary = False
                End If
            Catch errImage As Exception
                Call displayError("initCardScannerLibrary -> gObjImage.InitLibrary -> " & errImage.Source, errImage.Message, errImage.ToString)
                initCardScannerLibrary = False
                blnError = True
            End Try
            ' The passport module is initialized only for ScanShell_1000 and Snapshell_Passport,
            ' the two types that ScanID sends down the passport branch.
            If CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_1000) Or CDbl(m_strCardScanner) = CDbl(ScannerType.Snapshell_Passport) Then
                Try
                    lngResult = mObjPassport.Init(LICENSE_VALUE)
                    If lngResult <> 0 Then
                        Call displayScanShellError(lngResult)
                        initCardScannerLibrary = False
                    End If
                Catch errPass As Exception
                    Call displayError("initCardScannerLibrary -> mObjPassport.InitLibrary -> " & errPass.Source, errPass.Message, errPass.ToString)
                    initCardScannerLibrary = False
                    blnError = True
                End Try
            End If
            If CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800DXN) Then
                Try
                    lngResult = mObjBarCode.InitLibrary(LICENSE_VALUE)
                    ' -13 (already initialized) is accepted here, so a repeat call shows no
                    ' barcode error.
                    If lngResult < 0 And Not lngResult = SLIB_LIBRARY_ALREADY_INITIALIZED Then
                        Call displayScanShellError(lngResult)
                        initCardScannerLibrary = False
                    End If
                Catch errBarcode As Exception
                    Call displayError("initCardScannerLibrary -> mObjBarCode.InitLibrary -> " & errBarcode.Source, errBarcode.Message, errBarcode.ToString)
                    initCardScannerLibrary = False
                    blnError = True
                End Try
            End If
        End If
        ' For example, one caught exception anywhere above makes the result False even if every
        ' other module initialized.
        If blnError = True Then
            initCardScannerLibrary = False
        Else
            initCardScannerLibrary = True
        End If

    End Function

    ''' <summary>
    ''' Checks the scanner, applies per-model settings, scans to CardScannerFolder &amp; IDFileName,
    ''' and rotates Snapshell images. A False return comes only from an invalid scanner or an
    ''' exception. A negative scan result shows a message, but the later `blnResult = True` still
    ''' makes the method return True.
    ''' </summary>
    Private Function scanDocument() As Boolean
        Dim lngResult As Integer = 0
        Dim strScanID As String = ""
        Dim blnResult As Boolean
        Try
            strScanID = m_strCardScannerFolder & m_strIDFileName

            'analize if scanner is valid
            If m_strCardScanner = CStr(ScannerType.ScanShell_800) OrElse m_strCardScanner = CStr(ScannerType.ScanShell_1000) OrElse m_strCardScanner = CStr(ScannerType.Snapshell) OrElse _
                    m_strCardScanner = CStr(ScannerType.Snapshell_Passport) OrElse m_strCardScanner = CStr(ScannerType.ScanShell_800DXN) Then
                ' Only SLIB_ERR_INVALID_SCANNER (-1) stops the scan. Other results from
                ' IsScannerValid are not checked.
                lngResult = mObjScanLib.IsScannerValid
                If lngResult = SLIB_ERR_INVALID_SCANNER Then
                    displayScanShellError(lngResult)
                    ' The jump skips `blnResult = True`, so blnResult keeps its default False and
                    ' the method returns False.
                    GoTo ErrorModule
                End If
                ' The calibration check applies only to ScanShell_800 and ScanShell_800DXN.
                If CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800) Or CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800DXN) Then
                    lngResult = mObjScanLib.IsNeedCalibration
                    If mObjScanLib.IsNeedCalibration = SLIB_TRUE Then
                        mObjScanLibEx.CalibrateScannerEx()
                    End If
                End If
                With mObjScanLib
                    If CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_1000) Or CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800DXN) Then
                        ' this parameters allow SCANShell 1000 to put automatically the size of ID1
                        .ScanHeight = -1
                        .ScanWidth = -1
                    End If
                    ' ScanShell_800DXN scans both sides at 600 dpi without setting a colour
                    ' scheme. Every other model scans at 300 dpi in TRUECOLOR and first clears the
                    ' previous ID fields.
                    If CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800DXN) Then
                        .Resolution = 600
                        mObjScanLibEx.Duplex = 1
                    Else
                        .Resolution = 300
                        .ScannerColorScheme = TRUECOLOR
                        mObjIdDataEx.ResetIDFields()
                    End If
                    ' Writes the image to the composed path. ScanID's processing later calls pass
                    ' "" instead of this path.
                    lngResult = mObjScanLib.ScanToFileEx(strScanID)
                    Application.DoEvents()
                    If lngResult < 0 Then
                        Call displayScanShellError(lngResult)
                        blnResult = False
                    End If
                End With
                ' Snapshell images are turned 180 degrees, with source and destination both set to
                ' strScanID so the file is overwritten in place. The rotation result is not
                ' checked.
                If CDbl(m_strCardScanner) = CDbl(ScannerType.Snapshell) Then
                    lngResult = mObjImage.RotateImage(strScanID, ANGLE_180, SAVE_TO_FILE, strScanID)
                    Application.DoEvents()
                End If
            End If

            blnResult = True
        Catch ex As Exception
            Call displayError("clsScanShell -> scanDocument", ex.Message, ex.ToString)
            blnResult = False
        End Try
ErrorModule:
        ' False only when the label is reached by the GoTo or the Catch has run.
        scanDocument = blnResult
    End Function

    ''' <summary>
    ''' Runs the full initialize-scan-extract sequence and fills the result properties. Internally
    ''' blnResult is an error flag, where True means failure, and it is inverted at the end.
    ''' strCountry and strState are used by the ID-card branch. The barcode branch uses only
    ''' strCountry, and the passport branch uses neither. blnIsPassport is not read. Any exception
    ''' that escapes the branch handlers lands in the empty outer Catch, and the function then
    ''' returns its default False.
    ''' </summary>
    Public Function ScanID(ByVal strCountry As String, ByVal strState As String, ByVal blnIsPassport As Boolean) As Boolean
        Dim blnResult As Boolean = False

        Dim lngResult As Integer
        Try
            ' A failed initialization or scan returns False before any result field changes, so
            ' earlier results stay in place.
            If Not initCardScannerLibrary() Then
                Return False
            End If
            If Not scanDocument() Then
                Return False
            End If

            ' ID-card branch for ScanShell_800 and Snapshell. A state ID is found by
            ' auto-detection, the selection dialog or the caller's state, then processed with
            ' ProcState. strCountry and strState must not be Nothing, because Trim on Nothing
            ' throws and the Catch below reports that as an error.
            If m_strCardScanner = CStr(ScannerType.ScanShell_800) OrElse m_strCardScanner = CStr(ScannerType.Snapshell) Then
                Try
                    ' -1 stays as the ID when State2Id throws. That value is negative, so it
                    ' counts as an error further down.
                    Dim intActualID As Integer = -1
                    If strCountry.Trim = "" And strState.Trim = "" Then
                        ' Passes fixed arguments together with CSSN_IDR before auto-detection is
                        ' attempted.
                        mObjIdDataEx.RegionSetDetectionSequence(2, 0, 1, CSSN_IDR, -1, -1, -1)
                        'Try to auto-detect country and state
                        intActualID = mObjIdData.AutoDetectState("")
                        'If it is not possible to auto-detect, then let the user select the country and state
                        If intActualID = ID_ERR_STATE_NOT_RECOGNIZED Or intActualID = ID_ERR_STATE_NOT_SUPORTED Then
                            Dim f As New frmScanShell_StateSelection()
                            ' If the user confirms, the chosen ID replaces the failed detection
                            ' result. If the user cancels, the error flag is set, but processing
                            ' continues with the negative detection code.
                            If f.displayDialog(mObjIdDataEx) Then
                                intActualID = f.StateID
                            Else
                                blnResult = True
                            End If
                            ' Drops the reference to the dialog once its StateID has been read.
                            f = Nothing

                        End If
                    Else
                        Try
                            ' The caller's state text is converted to an ID. An exception is
                            ' swallowed and leaves intActualID at -1.
                            intActualID = mObjIdData.State2Id(strState)
                        Catch
                            ' no need for action, leave AutoDetectState() to work on the image
                            Exit Try
                        End Try
                    End If

                    ' Check for automatic detection of the image state.
                    If intActualID < 0 Then
                        ' A negative ID marks the scan as failed and shows its message, but
                        ' ProcState below still runs with that ID.
                        blnResult = True
                        Call displayScanShellError(intActualID)
                    End If
                    ' A negative result skips field population, so the properties keep their
                    ' previous values.
                    lngResult = mObjIdData.ProcState("", intActualID)
                    Application.DoEvents()
                    If lngResult < 0 Then
                        blnResult = True
                        Call displayScanShellError(lngResult)
                        GoTo ErrorModule
                    End If
                    With mObjIdData
                        'Populate the fields
                        .RefreshData()
                        ' Fields are read after RefreshData, so they reflect the ProcState call
                        ' above.
                        Application.DoEvents()
                        m_strFirstName = .NameFirst
                        m_strMiddleName = .NameMiddle
                        m_strLastName = .NameLast
                        m_strAddress = .Address
                        m_strCity = .City
                        ' A non-empty caller value overrides what the library detected. This test
                        ' does not trim, unlike the earlier blank check.
                        If strState = "" Then
                            m_strState = .State
                        Else
                            m_strState = strState
                        End If
                        m_strZip = .Zip
                        If strCountry = "" Then
                            m_strCountry = .County
                        Else
                            m_strCountry = strCountry
                        End If

                        ' Examples: "M" gives 0, "" or spaces give 0, and "F" gives 1.
                        If Microsoft.VisualBasic.Left(.Sex, 1) = "M" Or Trim(.Sex) = "" Then
                            m_byteGender = 0
                        Else
                            m_byteGender = 1
                        End If
                        ' Unparsable dates are skipped rather than cleared, so DOB can still hold
                        ' an earlier scan's date.
                        If IsDate(.DateOfBirth) Then
                            m_dtDOB = CDate(.DateOfBirth)
                        End If
                        m_strIDNumber = .Id
                        If IsDate(.IssueDate) Then
                            m_dtIssueDate = CDate(.IssueDate)
                        End If
                        If IsDate(.ExpirationDate) Then
                            m_dtIDExpireDate = CDate(.ExpirationDate)
                        End If
                        m_strBarcodeRawData = ""
                        If m_strFaceFileName <> "" Then
                            ' The face image is taken for the same state ID that ProcState used
                            ' and saved to FaceScannerFolder & FaceFileName. A failure only shows
                            ' a message and does not mark the scan as failed.
                            lngResult = mObjIdData.GetFaceImage("", m_strFaceScannerFolder & m_strFaceFileName, intActualID)
                            If lngResult < 0 Then Call displayScanShellError(lngResult)
                        End If

                    End With
                Catch errID As Exception
                    ' Any exception in this branch marks the scan as failed, and the message
                    ' includes the branch name.
                    blnResult = True
                    Call displayError("clsScanShell -> ScanID -> ID -> " & errID.Source, errID.Message, errID.ToString)
                End Try
            ElseIf m_strCardScanner = CStr(ScannerType.ScanShell_1000) OrElse m_strCardScanner = CStr(ScannerType.Snapshell_Passport) Then
                Try
                    ' Passport branch for ScanShell_1000 and Snapshell_Passport. A negative
                    ' Process result jumps to ErrorModule, leaving earlier results unchanged.
                    lngResult = mObjPassport.Process("")
                    Application.DoEvents()
                    If lngResult < 0 Then
                        blnResult = True
                        Call displayScanShellError(lngResult)
                        GoTo ErrorModule
                    End If
                    With mObjPassport
                        m_strFirstName = .NameFirst
                        m_strMiddleName = .NameMiddle
                        m_strLastName = .NameLast
                        ' Passports carry no address, so the address fields are blanked.
                        ' m_dtIssueDate is not touched and keeps its earlier value.
                        m_strAddress = ""
                        m_strCity = ""
                        m_strState = ""
                        m_strZip = ""
                        m_strCountry = .CountryLong
                        If Microsoft.VisualBasic.Left(.Sex, 1) = "M" Or Trim(.Sex) = "" Then
                            m_byteGender = 0
                        Else
                            m_byteGender = 1
                        End If
                        If IsDate(.DateOfBirth) Then
                            m_dtDOB = CDate(.DateOfBirth)
                        End If
                        ' For passports the ID number is the passport number.
                        m_strIDNumber = .PassportNumber
                        If IsDate(.ExpirationDate) Then
                            m_dtIDExpireDate = CDate(.ExpirationDate)
                        End If
                        m_strBarcodeRawData = ""
                        If m_strFaceFileName <> "" Then
                            ' Face extraction failures are shown but do not make ScanID return
                            ' False.
                            lngResult = mObjPassport.GetFace(m_strFaceScannerFolder & m_strFaceFileName)
                            If lngResult < 0 Then Call displayScanShellError(lngResult)
                        End If

                    End With
                Catch errID As Exception
                    blnResult = True
                    Call displayError("clsScanShell -> ScanID -> Passport -> " & errID.Source, errID.Message, errID.ToString)
                End Try
            ElseIf CDbl(m_strCardScanner) = CDbl(ScannerType.ScanShell_800DXN) Then
                Try
                    ' Barcode branch for ScanShell_800DXN. Any result below 1, including 0 for no
                    ' barcode, marks the scan as failed and skips the field updates.
                    lngResult = mObjBarCode.ProcImage("")
                    Application.DoEvents()
                    If lngResult < 1 Then
                        blnResult = True
                        Call displayScanShellError(lngResult)
                        GoTo ErrorModule
                    End If
                    With mObjBarCode
                        'Populate the fields
                        .RefreshData()
                        m_strFirstName = .NameFirst
                        m_strMiddleName = .NameMiddle
                        m_strLastName = .NameLast
                        m_strAddress = .Address
                        m_strCity = .City
                        ' State comes from the barcode, while country is always the caller's
                        ' strCountry, even when it is empty.
                        m_strState = .State
                        m_strZip = .Zip
                        m_strCountry = strCountry
                        If Microsoft.VisualBasic.Left(.Sex, 1) = "M" Or Trim(.Sex) = "" Then
                            m_byteGender = 0
                        Else
                            m_byteGender = 1
                        End If
                        If IsDate(.DateOfBirth) Then
                            m_dtDOB = CDate(.DateOfBirth)
                        End If
                        ' For barcode cards the ID number comes from the license field.
                        m_strIDNumber = .license
                        If IsDate(.ExpirationDate) Then
                            m_dtIDExpireDate = CDate(.ExpirationDate)
                        End If
                        Dim lngBCResult As Integer
                        ' The field is reset to "" before GetRawData, so if the call leaves it
                        ' unchanged the property does not show data from an earlier scan.
                        m_strBarcodeRawData = ""
                        .GetRawData(m_strBarcodeRawData)
                        ' lngBCResult starts at -9 and is passed as the third argument, then
                        ' replaced by the call's return value.
                        lngBCResult = ID_ERR_NO_NEXT_COUNTRY
                        Dim ID_ERR_NO_NEXT_STATE_val As Integer = 0
                        Dim intStateID As Integer = 0
                        Dim intDocClass As Integer = 0
                        ' Sets region mode to ID_TRUE (1) before the duplex detection call.
                        mObjIdDataEx.RegionSet(ID_TRUE)
                        lngBCResult = mObjIdDataEx.DetectProcessDuplexEX(String.Empty, String.Empty, lngBCResult, intDocClass, ID_ERR_NO_NEXT_STATE_val, intStateID, 0)
                        ' Results of 1 or more are used as the state ID for the face image. Lower
                        ' results skip face extraction without marking the scan as failed.
                        If lngBCResult >= ID_ERR_NONE Then
                            mObjIdData.RefreshData()
                            If m_strFaceFileName <> "" Then
                                lngResult = mObjIdData.GetFaceImage("", m_strFaceScannerFolder & m_strFaceFileName, lngBCResult)
                                If lngResult < 0 Then Call displayScanShellError(lngResult)
                            End If
                        End If
                    End With
                    'change back file name
                    If IO.File.Exists(m_strCardScannerFolder & m_strIDFileName) Then
                        ' Any existing <name>_back.jpg is deleted first, because File.Move throws
                        ' when the destination already exists.
                        If IO.File.Exists(m_strCardScannerFolder & System.IO.Path.GetFileNameWithoutExtension(m_strIDFileName) & "_back.jpg") Then
                            System.IO.File.Delete(m_strCardScannerFolder & System.IO.Path.GetFileNameWithoutExtension(m_strIDFileName) & "_back.jpg")
                            Application.DoEvents()
                        End If
                        ' The scanned file becomes <name>_back.jpg. For example, folder "scans\"
                        ' with IDFileName "card.jpg" gives scans\card_back.jpg, always with a .jpg
                        ' extension.
                        IO.File.Move(m_strCardScannerFolder & m_strIDFileName, m_strCardScannerFolder & System.IO.Path.GetFileNameWithoutExtension(m_strIDFileName) & "_back.jpg")
                        Application.DoEvents()
                    End If
                    ' If a <name>-back.jpg file (hyphen) exists, it takes over the original name.
                    ' Continuing the example, scans\card-back.jpg becomes scans\card.jpg, after
                    ' any file left there is deleted.
                    If IO.File.Exists(m_strCardScannerFolder & System.IO.Path.GetFileNameWithoutExtension(m_strIDFileName) & "-back.jpg") Then
                        If IO.File.Exists(m_strCardScannerFolder & m_strIDFileName) Then
                            System.IO.File.Delete(m_strCardScannerFolder & m_strIDFileName)
                            Application.DoEvents()
                        End If
                        IO.File.Move(m_strCardScannerFolder & System.IO.Path.GetFileNameWithoutExtension(m_strIDFileName) & "-back.jpg", m_strCardScannerFolder & m_strIDFileName)
                        Application.DoEvents()
                    End If


                Catch errID As Exception
                    ' Exceptions here, including file errors during the renaming, mark the scan as
                    ' failed after the fields may already have been updated.
                    blnResult = True
                    Call displayError("clsScanShell -> ScanID -> Barcode -> " & errID.Source, errID.Message, errID.ToString)
                End Try
            End If
ErrorModule:
            ' The error flag is inverted here. All three GoTo ErrorModule jumps arrive with
            ' blnResult True, so they produce False.
            If blnResult = True Then
                ScanID = False
            Else
                ScanID = True
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Initializes the libraries first, then runs the maintenance action chosen by
    ''' intMaintenanceType. It returns True unless initialization fails or an exception is thrown.
    ''' </summary>
    Public Function ScannerMaintenance(ByVal intMaintenanceType As Integer) As Boolean
        Dim lngShowDialog As Integer
        ' A separate SLibEx object is created for each call instead of using mObjScanLibEx, and it
        ' is released after the Select.
        Dim objScannerMaintenance As NetScanWex.SLibEx = New NetScanWex.SLibExClass

        If Not initCardScannerLibrary() Then
            Return False
        End If

        Try
            ' Only values 1 to 3 (MaintenanceType) do anything. Other values still reach the True
            ' return.
            Select Case intMaintenanceType
                Case MaintenanceType.Calibrate
                    ' Calibration runs on the new object, and its result is not checked.
                    objScannerMaintenance.CalibrateScannerEx()
                Case MaintenanceType.CleanTray
                    Select Case lngShowDialog
                        Case LICENSE_EXPIRED
                            MsgBox("ERROR: License expired!", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case LICENSE_INVALID
                            MsgBox("ERROR: License does not match this type of library.", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case SLIB_ERR_INVALID_SCANNER
                            MsgBox("ERROR: Scanner is not connected/responding.", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case SLIB_FALSE
                            MsgBox("Paper is not in tray!", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
                        Case SLIB_TRUE
                            MsgBox("Paper is in tray!", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
                    End Select
                Case MaintenanceType.Clean
                    Select Case lngShowDialog
                        Case LICENSE_EXPIRED
                            MsgBox("ERROR: License expired!", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case LICENSE_INVALID
                            MsgBox("ERROR: License does not match this type of library.", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case SLIB_ERR_INVALID_SCANNER
                            MsgBox("ERROR: Scanner is not connected/responding.", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
                        Case SLIB_FALSE
                            MsgBox("Make sure you places the cleaning paper in the tray!", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
                        Case SLIB_TRUE
                            MsgBox("Cleaning done successfully", MsgBoxStyle.Information, Globals.gstrApplicationTitle)
                    End Select
            End Select
            objScannerMaintenance = Nothing


            ' True here means no exception was thrown. It does not report the outcome of the
            ' maintenance action.
            ScannerMaintenance = True
        Catch ex As Exception
            ScannerMaintenance = False
            ' The caught exception is reported through displayError, tagged with this method's
            ' name.
            Call displayError("clsScanShell -> ScannerMaintenance -> " & ex.Source, ex.Message, ex.ToString)
        End Try

    End Function

#End Region

End Class
