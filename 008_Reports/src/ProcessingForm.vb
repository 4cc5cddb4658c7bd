' Missing pieces of the booking, check-in and guest forms: members their callers use that exist
' nowhere else, written in the plainest form the callers imply. Texts that stood in resource or
' constant files that are not in the repo come back empty, like the hidden strings.

Partial Public Class GuestDetailsForm
    ' Hidden texts of the form.
    Private Shared ReadOnly msg0374 As String = "", msg0748 As String = "", msg0750 As String = "", msg0751 As String = "",
        msg0752 As String = "", msg0753 As String = "", msg0754 As String = "", msg0755 As String = ""
    Private Shared Function gbaz(ByVal text As String) As String
        Return ""
    End Function
End Class

Partial Public Class GuestDocumentForm
    Private oTrCom As PaymentRecord2
    Private bLoadOK As Boolean

    ''' <summary>Keys of the scanned-document fields.</summary>
    Private Enum ScanInfo
        IDNumber
        FullName
        ExpireDate
        Country
        City
        State
    End Enum
End Class

''' <summary>
''' Missing class: the scan step that the guest, check-in and document forms run in server mode
''' (My.Forms.ProcessingForm). It scans the card or passport through IDScan, with the same
''' settings the forms use when they scan directly; the exit code is 1 when the scan was read
''' and -1 when it was not, and the Get members hand on the scanned fields.
''' </summary>
Public Class ProcessingForm
    Inherits System.Windows.Forms.Form

    Private _resultFile As String = ""
    Private _fileBase As String = ""
    Private _mode As String = ""
    Private _exitCode As Integer = 0
    Private _scan As PRITALOR.IDScan

    Public Sub SetResultFile(ByVal value As String)
        _resultFile = value
    End Sub
    Public Sub SetFileBase(ByVal value As String)
        _fileBase = value
    End Sub
    Public Sub SetMode(ByVal value As String)
        _mode = value
    End Sub

    Public Sub ShowProgress(ByVal caption As String)
        Text = caption
        _exitCode = -1
        Try
            _scan = New PRITALOR.IDScan
            With _scan
                .ApplicationName = AppState.AppTitle
                .CardScanner = CInt(IIf(_mode = "Passport" Or AppState.CloudScannerType = 2, ELTETIX.Libraries.Enumerations.gEnumScanShell.Passport, AppState.CloudScannerType))
                .CardScannerFolder = AppState.CardScannerFolder
                .IDFileName = _fileBase
                .FaceScannerFolder = AppState.GuestImageFolder
                .FaceFileName = _fileBase
                If .ProcessIDCard("", "") Then _exitCode = 1
            End With
        Catch ex As Exception
            AppState.HandleError("ProcessingForm.ShowProgress", ex.Message, _resultFile)
        End Try
    End Sub

    Public Function GetExitCode() As Integer
        Return _exitCode
    End Function
    Public Function GetSource() As String
        Return _scan.FirstName
    End Function
    Public Function GetTarget() As String
        Return _scan.MiddleName
    End Function
    Public Function GetPath() As String
        Return _scan.LastName
    End Function
    Public Function GetDetail() As String
        Return CStr(_scan.IDExpireDate)
    End Function
    Public Function GetRegion() As String
        Return CStr(_scan.DOB)
    End Function
    Public Function GetCode() As Byte
        Return _scan.Gender
    End Function
    Public Function GetPublisher() As String
        Return _scan.Address
    End Function
    Public Function GetCategory() As String
        Return _scan.City
    End Function
    Public Function GetSummary() As String
        Return _scan.State
    End Function
    Public Function GetAuthor() As String
        Return _scan.Zip
    End Function
    Public Function GetOrigin() As String
        Return _scan.Country
    End Function
    Public Function GetNotes() As String
        Return _scan.BarcodeRawData
    End Function
    Public Function GetSuffix() As String
        Return _scan.IDNumber
    End Function
End Class
