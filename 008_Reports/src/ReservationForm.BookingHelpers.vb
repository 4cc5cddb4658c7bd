' Missing pieces of the reservation form and of the check-in form and housekeeping dialog that
' it opens. Written in the plainest form the callers imply.

Partial Public Class ReservationForm
    Private blnGuestPictureUpdated As Boolean
    Private _isPictureChanged As Boolean
    Private _isFavorite As Boolean
    Private _guestDetailsChanged As Boolean
    Private _isEditing As Boolean

    ''' <summary>Values of the Yes/No cells.</summary>
    Private Enum YesNoValue
        No = 0
        Yes = 1
    End Enum

    ' Texts of the service summary (ReservationForm.FolioDetails.vb): the SQL, column and caption texts stood in
    ' a constants file that is not in the repo; the separators are what their names say.
    Private Shared ReadOnly CMD_BRK_TXTNAME_PRDATE As String = "", CMD_BRK_TXTNAME_PRDATEVT As String = "",
        CMD_DLXSRV_SRVNAME As String = "", CMD_DLXSRV_SRVNAME_DEP As String = "", CMD_DLXSRV_SRVNAME_DEP_SFX As String = "",
        CMD_DLXSRV_SRVNAME_HK_PRT As String = "", CMD_DLXSRV_SRVNAME_HK_SFX As String = "", CMD_DLXSRV_SRVNAME_LI As String = "",
        CMD_DLXSRV_SRVNAME_MT_PRT1 As String = "", CMD_DLXSRV_SRVNAME_MT_PRT2 As String = "",
        CMD_DLXSRV_SRVNAME_NM1 As String = "", CMD_DLXSRV_SRVNAME_NM2 As String = "", CMD_DLXSRV_SRVNAME_NM3 As String = "",
        CMD_DLXSRV_SRVNAME_NM4 As String = "", CMD_DLXSRV_SRVNAME_NMFIN As String = "", CMD_DLXSRV_SRVNAME_NMFINVT As String = "",
        CMD_DLXSRV_SRVNAME_NMFIN_COMMA As String = "", CMD_DLXSRV_TXNAME As String = "", CMD_DLXSRV_TXNAMEVT As String = "",
        gChsFDModuleName As String = "", gDXLServiceName As String = "", gSysDGNewsPaperMS As String = "",
        gSysDGNewsPaperVF As String = "", gSysGetDailyServiceName As String = "", gSysGetDailyServiceNameVT As String = "",
        gSysPrepareUnitDayCmtTable As String = "", gSysTxEndDateCOL As String = "", gSysTxNameCOL As String = "",
        gSysTxStartDateCOL As String = "", gSysUnitMBRClassName As String = "", gSysUnitMBRFunction As String = ""
    Private Const gCommaWSpace As String = ", ", gDoubleCommaWSpace As String = ", , ", gSingleCommaWSpace As String = ", ",
        gWSpaceDash As String = " -", gTwoWSpaceDash As String = " - ", gDoubleWSpace As String = "  ",
        gSingleWSpace As String = " ", gLineEndCrLf As String = vbCrLf
    Private NotInheritable Class gEnumFiveMessages
        Friend Shared ReadOnly ExceptionNA As String = ""
    End Class
    Private NotInheritable Class FDEnums
        Friend NotInheritable Class CommonKeys
            Friend Shared ReadOnly ColorSettings As String = ""
        End Class
    End Class
    Private Enum MessageBoxCategoryName
        CheckInCheckOut
    End Enum

    ' The baby-details update (ReservationForm.BabyRecord.vb): value parameter, Y/N flag values, the table
    ' prefix joined after "Update", and the key SendKeys moves on with.
    Private Const g_ValueParam As String = "Value", g_True As String = "Y", g_False As String = "N",
        ASIPH As String = " ", g_Tab As String = "{TAB}"

    ''' <summary>HouseKeepingTaskDialog hands back the housekeeping mode (0 none, 1 every N days, 2 weekdays).</summary>
    Friend Sub SetHousekeepingMode(ByVal mode As Integer)
        _housekeepingMode = mode
    End Sub

    ''' <summary>HouseKeepingTaskDialog hands back the seven-character weekday pattern.</summary>
    Friend Sub SetHousekeepingWeekDays(ByVal weekDays As String)
        _messageText = weekDays
    End Sub

    ''' <summary>
    ''' Asks for the guest's signature on the pad; True when a signature image was saved for the
    ''' reservation.
    ''' </summary>
    Private Function CaptureSignature() As Boolean
        Dim objSignature As New SignatureForm
        objSignature.SignerName = ""
        objSignature.ShowSignature(_reservationNo, _primaryRateId, "")
        Return IO.File.Exists(AppState.ConfigFile & _reservationNo & ".jpg")
    End Function

    ''' <summary>
    ''' Enables the guest-picture group when the ID scan left a picture; True when it did (or
    ''' when the picture shown still exists).
    ''' </summary>
    Private Function EnabledSeePictureButton() As Boolean
        Dim available As Boolean = AppState.GuestPictureAvailable OrElse
            (Trim(picGuestPicture.ImageLocation) <> "" AndAlso IO.File.Exists(picGuestPicture.ImageLocation))
        gbGuestPicture.Enabled = available
        Return available
    End Function

    ''' <summary>
    ''' Shows the unit's stay note for the chosen dates (hgStayInfo) and asks whether to go on;
    ''' with no note there is nothing to confirm.
    ''' </summary>
    Private Function ShowSIFInfoByUnitWithInDates() As Boolean
        Dim info As String = hgStayInfo.ValuesSecondary.Description
        If Trim(info) = "" Then Return True
        Return zaldetiaMsgBox.Show(info, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    ''' <summary>
    ''' The folio preview OpenRecordView shows (the folio report form SchedulerHost.SubmitSingleItem
    ''' opens with the same id and kind); a new form after each use.
    ''' </summary>
    Private _finDataPreview As ReportPreviewForm4
    Private Property FinDataPreview As ReportPreviewForm4
        Get
            If _finDataPreview Is Nothing Then _finDataPreview = New ReportPreviewForm4
            Return _finDataPreview
        End Get
        Set(ByVal value As ReportPreviewForm4)
            _finDataPreview = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the prescribed plan of the chosen franchise folio (its remote id) for the
    ''' reservation, where FieldValues(117) and the service's plan number hold it.
    ''' </summary>
    Private Sub UpdateExistingFolios(ByVal folioRecordId As Integer, ByVal planTypeNumber As Integer)
        FieldValues(117) = planTypeNumber
        _bookingService.ChangeCount = planTypeNumber
    End Sub

    ''' <summary>
    ''' A click on an empty tape-chart cell: a new booking of the row's unit from the column's
    ''' date, under a new working key. The caller shows the form afterwards.
    ''' </summary>
    Public Sub StartBooking(ByVal unitId As Integer, ByVal visitDate As Date, ByVal unitName As String)
        _reservationNo = System.Guid.NewGuid.ToString()
        ChargeCodeA = unitId
        _birthDate = visitDate
    End Sub

    ''' <summary>The payment form hands back the amount paid on the booking.</summary>
    Public Sub ApplyPaymentAmount(ByVal amount As Double)
        txtTotalAmtPaid.Text = Format(amount, AppState.AmountFormat)
    End Sub

    ''' <summary>Switches the recalculation on txtRatePeriod's text changes on or off.</summary>
    Public Sub EnableRateEvents(ByVal enable As Boolean)
        RemoveHandler txtRatePeriod.TextChanged, AddressOf OnAmountTextChanged
        If enable Then AddHandler txtRatePeriod.TextChanged, AddressOf OnAmountTextChanged
    End Sub
End Class

Partial Public Class GuestCheckInForm
    ''' <summary>
    ''' Duplicate-name check of a scanned guest: True lets the name be taken. The statement that
    ''' would look the name up among the stored guests is hidden like the form's other SQL, so
    ''' only a scan that brought no name fails.
    ''' </summary>
    Private Function CheckDuplicateGuest(ByVal firstName As String, ByVal lastName As String, ByVal middleName As String) As Boolean
        Return Trim(firstName & lastName) <> ""
    End Function

    ''' <summary>Horizontal resolution of the screen the control is on.</summary>
    Private Shared Function GetDPI(ByVal ctl As Control) As Single
        Using g As Graphics = ctl.CreateGraphics()
            Return g.DpiX
        End Using
    End Function
End Class

Partial Public Class HouseKeepingTaskDialog
    ''' <summary>The reservation form whose housekeeping settings the dialog edits.</summary>
    Friend mfrmHouseKeeping As ReservationForm
    ' One character per weekday: marked, not marked, and the mark of a non-working day.
    Private Const constMarkDayAndWeekDay As String = "1"
    Private Const constNotSettingDayAndWeekDay As String = "0"
    Private Const constHighlightNonWorkingdate As String = "1"
End Class
