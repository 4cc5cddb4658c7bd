' Runs the reservation form's print, preview and card actions, and tracks whether the booking has
' been edited. Three plugin launchers pick one record id by the same priority (primary rate id,
' then reservation id), load a library by path from AppState.ActivationCode and call a named
' method on it by reflection. OpenRecordDialog fills the FormValues dictionary through
' LoadFromCache or LoadFromDatabase and then hands it to NewCardDialog. SetEditMode switches the
' booking controls between editable and read-only. HasBookingChanges and HasAnyChanges compare
' control text with the value held in each control's Tag.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm


#Region " Fields "
#End Region


#Region " Private Methods "
    ''' <summary>
    ''' Picks which record to open: _primaryRateId wins whenever it is positive, and _reservationId
    ''' is used only otherwise. With no positive id it returns before any file is checked. isPrint
    ''' is passed through unchanged as the last plugin argument, so the plugin decides between
    ''' printing and previewing.
    ''' </summary>
    Private Sub RunPrintPlugin(ByVal isPrint As Boolean)
        Dim xUnitInfoAssy As Reflection.Assembly
        Dim xUnitInfoType As System.Type
        Dim xUnitInfo As Object
        Dim xUnitInfoMthd As Reflection.MethodInfo
        Dim xUnitInfoArgs() As Object
        Dim xDllPath As String = ""
        Dim xAssyPath As String = ""
        Dim xMethod As String = ""
        Dim xFormFullName As String = ""
        Dim xReservationID As Integer = 0
        Dim xUnitNo As String = ""
        Try
            If Me._primaryRateId > 0 Then
                xFormFullName = "dornevan.ReservationModifyState"
                xMethod = "OpenReservation"
                xReservationID = Me._primaryRateId
            ElseIf Me._reservationId > 0 Then
                xFormFullName = "dornevan.ReservationBookedState"
                xMethod = "OpenReservation"
                xReservationID = Me._reservationId
            Else
                Exit Sub
            End If

            xUnitNo = Me.cboUnit.Text
            xDllPath = "UnitInfo.dll"
            ' The path is plain concatenation, so ActivationCode must already end with a directory
            ' separator. Assembly.LoadFile also needs a fully qualified path, or it throws.
            xAssyPath = AppState.ActivationCode & xDllPath
            If IO.File.Exists(xAssyPath) Then
                ' The order and types of this array must match the target method's parameters. A
                ' mismatch makes Invoke throw, and the Catch below reports it.
                xUnitInfoArgs = New Object() {AppState.DbConnection, xFormFullName, xMethod, xUnitNo, xReservationID, isPrint}
                xUnitInfoAssy = System.Reflection.Assembly.LoadFile(xAssyPath)
                xUnitInfoType = xUnitInfoAssy.GetType("dornevan.UnitInfo")
                xUnitInfo = Activator.CreateInstance(xUnitInfoType)
                ' GetMethod looks up the method by name only and returns Nothing if it is missing.
                ' Invoke on Nothing then throws, and the handler reports it.
                xUnitInfoMthd = xUnitInfoType.GetMethod("ucReservationHousekeepingStateDataLoad")
                xUnitInfoMthd.Invoke(xUnitInfo, xUnitInfoArgs)
            Else : zaldetiaMsgBox.Show(xDllPath & " does not exist.", AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Every failure is reported with the method name appended to the form's error prefix.
            ' Nothing is rethrown, so the menu click always returns normally.
            AppState.HandleError(Me._errorPrefix & "RunPrintPlugin", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The wristband menu items differ only in the isPrint flag: False for preview here, True for
    ''' print below.
    ''' </summary>
    Private Sub mnuMBRWristbandPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBRWristbandPreview.Click
        RunPrintPlugin(False)
    End Sub
    Private Sub mnuMBRWristbandPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBRWristbandPrint.Click
        RunPrintPlugin(True)
    End Sub
    ''' <summary>
    ''' The second ShowReport argument records which id was chosen: 1 for the primary rate id, 2 for
    ''' the reservation id, 3 for the tertiary rate id. Only the first positive id in that order is
    ''' used. With none positive, nothing is shown.
    ''' </summary>
    Private Sub OpenRecordView(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPreviewFolio_BusinessSource.Click
        Try
            If Me._primaryRateId > 0 Then
                FinDataPreview.ShowReport(Me._primaryRateId, 1, False, False)
                Exit Sub
            ElseIf Me._reservationId > 0 Then
                FinDataPreview.ShowReport(Me._reservationId, 2, False, False)
                Exit Sub
            ElseIf Me._tertiaryRateId > 0 Then
                FinDataPreview.ShowReport(Me._tertiaryRateId, 3, False, False)
            End If


        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "OpenRecordView", ex.Message, "")
        Finally
            ' The reference is cleared after every call, even after an error, so later calls do
            ' not reuse the one from this call.
            FinDataPreview = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Most controls follow enabled directly; text boxes get the inverse through ReadOnly.
    ''' cboConfirm is the opposite case: it is usable only while editing is off.
    ''' </summary>
    Public Sub SetEditMode(ByVal enabled As Boolean)

            Me.btnFullName.Enabled = enabled
            Me.txtFullName.ReadOnly = Not enabled
            Me.btnCompany.Enabled = enabled
            Me.txtCompanyName.ReadOnly = Not enabled

            Me.btnBusinessSource.Enabled = enabled
            Me.cboBusinessSourceCategory.Enabled = enabled
            Me.chkPrimary.Enabled = enabled
            Me.cboPrimary.Enabled = enabled
            Me.btnPhone.Enabled = enabled
            Me.txtPhoneNumber.ReadOnly = Not enabled
            Me.btnAddress.Enabled = enabled
            Me.txtStreet.ReadOnly = Not enabled
            Me.txtCity.ReadOnly = Not enabled
            Me.txtState.ReadOnly = Not enabled
            Me.txtZipCode.ReadOnly = Not enabled
            ' The zip code box is both made read-only and disabled, unlike the other address
            ' boxes, which only become read-only.
            Me.txtZipCode.Enabled = enabled
            Me.txtCountry.ReadOnly = Not enabled
            Me.btnGetZipData.Enabled = enabled
            Me.btnEmail.Enabled = enabled
            Me.txtEmail.ReadOnly = Not enabled
            ' The document, vehicle, newspaper, shared-guest and guest buttons ignore the enabled
            ' argument. Their state comes from ButtonEnabled.Container instead.
            Me.btnDocumentAdd.Enabled = ButtonEnabled.Container
            Me.btnDocumentEdit.Enabled = ButtonEnabled.Container
            Me.btnDocumentDelete.Enabled = ButtonEnabled.Container
            Me.dtpInDate.Enabled = enabled
            Me.dtpInTime.Enabled = enabled
            Me.lnkNoOfDays.Enabled = enabled
            Me.nduNoOfDays.Enabled = enabled
            Me.dtpOutDate.Enabled = enabled
            Me.dtpOutTime.Enabled = enabled
            Me.cboUnitType.Enabled = enabled
            Me.lnkNoOfGuest.Enabled = enabled
            Me.nduNoofGuest.Enabled = enabled
            Me.nduHouseKeepingfrequency.Enabled = enabled
            Me.cboConfirm.Enabled = Not enabled

            Me.lnkRatePeriod.Enabled = enabled
            Me.txtRatePeriod.ReadOnly = Not enabled
            Me.lnklblTaxRemark.Enabled = enabled
            Me.chkOccupancyTaxCount.Enabled = enabled
            Me.txtTotalRentAmt.ReadOnly = Not enabled
            Me.lnkOtherCharges.Enabled = enabled
            Me.lnkDiscount.Enabled = enabled
            Me.txtDiscountAmount.ReadOnly = Not enabled
            Me.txtTotalAmt.ReadOnly = Not enabled

            Me.txtRemarkSpecialRequest.ReadOnly = Not enabled

            Me.btnVehicleAdd.Enabled = ButtonEnabled.Container
            Me.btnVehicleEdit.Enabled = ButtonEnabled.Container
            Me.btnVehicleDelete.Enabled = ButtonEnabled.Container
            Me.NoRadioButton.Enabled = enabled
            Me.rdbtnYesWarnning.Enabled = enabled
            Me.rdbtnYes.Enabled = enabled
            Me.lnkDNRReason.Enabled = enabled
            Me.dtpTurnDownTime.Enabled = enabled
            Me.txtTurnDownRemark.Enabled = enabled
            Me.btnAddNewsPaper.Enabled = ButtonEnabled.Container
            Me.btnNewsPaperRemove.Enabled = ButtonEnabled.Container
            Me.btnAddShared.Enabled = ButtonEnabled.Container
            Me.btnSharedGuestEdit.Enabled = ButtonEnabled.Container
            Me.btnDeleteShared.Enabled = ButtonEnabled.Container
            Me.btnGuestSwipe.Enabled = ButtonEnabled.Container
            Me.btnGuestSearch.Enabled = ButtonEnabled.Container
            ' btnUpdate changes only when ActiveRequestCount is 1, 2, 4, 5, 6 or 8. For any other
            ' count it keeps whatever state it had.
            If AppState.ActiveRequestCount = 4 Or AppState.ActiveRequestCount = 8 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 6 Then
                Me.btnUpdate.Enabled = enabled
            End If
        ' Print is only ever switched off here. Turning editing back on never re-enables it, so
        ' another path must do that.
        If enabled = False Then
            Me.btnPrint.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Uses the same id priority as RunPrintPlugin and passes xIsBooked as True only when the
    ''' reservation id was chosen. The print flag is always True here, so the label goes straight to
    ''' print with no preview option.
    ''' </summary>
    Private Sub RunDetailPlugin(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBRPrintLabel.Click
        Dim xReportPrintAssy As Reflection.Assembly
        Dim xReportPrintType As System.Type
        Dim xReportPrint As Object
        Dim xReportPrintMthd As Reflection.MethodInfo
        Dim xReportPrintArgs() As Object
        Dim xReservationID As Integer
        Dim xDllPath As String = ""
        Dim xAssyPath As String = ""
        Dim xIsBooked As Boolean = False
        Try
            If Me._primaryRateId > 0 Then
                xReservationID = Me._primaryRateId
                xIsBooked = False
            ElseIf Me._reservationId > 0 Then
                xReservationID = Me._reservationId
                xIsBooked = True
            Else
                Exit Sub
            End If

            xDllPath = "ReportPrint.dll"
            xAssyPath = AppState.ActivationCode & xDllPath
            If IO.File.Exists(xAssyPath) Then
                xReportPrintArgs = New Object() {AppState.DbConnection, xReservationID, True, xIsBooked}
                xReportPrintAssy = System.Reflection.Assembly.LoadFile(xAssyPath)
                xReportPrintType = xReportPrintAssy.GetType("dornevan.ReportPrintState")
                xReportPrint = Activator.CreateInstance(xReportPrintType)
                xReportPrintMthd = xReportPrintType.GetMethod("GuestRoomLabel")
                xReportPrintMthd.Invoke(xReportPrint, xReportPrintArgs)
            Else : zaldetiaMsgBox.Show(xDllPath & " does not exist.", AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "RunDetailPlugin", ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Works like RunDetailPlugin but calls GuestBabyCard and passes the caller's isPrint. Its only
    ''' caller in this class passes False.
    ''' </summary>
    Private Sub RunUpdatePlugin(ByVal isPrint As Boolean)
        Dim xReportPrintAssy As Reflection.Assembly
        Dim xReportPrintType As System.Type
        Dim xReportPrint As Object
        Dim xReportPrintMthd As Reflection.MethodInfo
        Dim xReportPrintArgs() As Object
        Dim xReservationID As Integer
        Dim xDllPath As String = ""
        Dim xAssyPath As String = ""
        Dim xIsBooked As Boolean = False
        Try
            If Me._primaryRateId > 0 Then
                xReservationID = Me._primaryRateId
                xIsBooked = False
            ElseIf Me._reservationId > 0 Then
                xReservationID = Me._reservationId
                xIsBooked = True
            Else
                Exit Sub
            End If

            xDllPath = "ReportPrint.dll"
            xAssyPath = AppState.ActivationCode & xDllPath
            If IO.File.Exists(xAssyPath) Then
                xReportPrintArgs = New Object() {AppState.DbConnection, xReservationID, isPrint, xIsBooked}
                xReportPrintAssy = System.Reflection.Assembly.LoadFile(xAssyPath)
                xReportPrintType = xReportPrintAssy.GetType("dornevan.ReportPrintState")
                xReportPrint = Activator.CreateInstance(xReportPrintType)
                xReportPrintMthd = xReportPrintType.GetMethod("GuestBabyCard")
                xReportPrintMthd.Invoke(xReportPrint, xReportPrintArgs)
            Else : zaldetiaMsgBox.Show(xDllPath & " does not exist.", AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "RunUpdatePlugin", ex.Message, "")
        End Try
    End Sub

    Private Sub mnuMBRPrintBabyCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBRPrintBabyCard.Click
        RunUpdatePlugin(False)
    End Sub
    ''' <summary>
    ''' Adds the day count to the check-in date and compares the result with
    ''' AppState.LastBackupDate. Example: check-in on the 10th with 3 days gives the 13th; if
    ''' LastBackupDate is the 12th, the user is warned and the result is False. No return type is
    ''' declared, so the Boolean comes back as Object.
    ''' </summary>
    Private Function IsStayWithinLimit()
        If Me.dtpInDate.Value.AddDays(CDbl(Me.nduNoOfDays.Value)) > AppState.LastBackupDate Then
            zaldetiaMsgBox.Show("Guest still in house" & AppState.LastBackupDate & " can not remove from reservation.", AppState.AppTitle, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Does nothing, and shows no message, unless reportprintableview.dll exists in the data
    ''' directory. source 0, the default, reads values already held by the form. Any other value
    ''' reloads them from the database. Either way, the card is built from the refreshed FormValues.
    ''' </summary>
    Public Sub OpenRecordDialog(ByVal recordId As Integer, Optional ByVal source As Integer = 0)
        Dim xReportPreviewPath As String = ""

        Try
            xReportPreviewPath = AppState.DataDirectory & "reportprintableview.dll"
            If IO.File.Exists(xReportPreviewPath) Then
                If source = 0 Then
                    Me.LoadFromCache(recordId)
                Else : Me.LoadFromDatabase(recordId)
                End If
                Dim PrintableView As New NewCardDialog

                PrintableView.ShowCard(Me.FormValues)
                PrintableView = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "pv_ConfirmationReport", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds FormValues with the same eleven keys that LoadFromCache uses, each starting as an
    ''' empty string, so NewCardDialog always finds every key present.
    ''' </summary>
    Public Sub LoadFromDatabase(ByVal recordId As Integer)

        Dim xDA As SqlDataAdapter
        Dim xDT As New DataTable
        Dim xSQL As String = ""
        Dim xRow As Integer
        Try
            Me.FormValues = New Dictionary(Of Integer, String)

            Me.FormValues.Clear()
            Me.FormValues.Add(1, "")
            Me.FormValues.Add(4, "")
            Me.FormValues.Add(6, "")
            Me.FormValues.Add(154, "")
            Me.FormValues.Add(155, "")
            Me.FormValues.Add(101, "")
            Me.FormValues.Add(178, "")
            Me.FormValues.Add(96, "")
            Me.FormValues.Add(161, "")
            Me.FormValues.Add(98, "")
            Me.FormValues.Add(162, "")

            ' recordId is stored as its string form under key 1, because the dictionary holds
            ' strings.
            Me.FormValues(1) = recordId
            xSQL = "select * FROM ResReservation WHERE ResvID = @ResvID and SUBTYP = 'RES'"
            xDA = New SqlDataAdapter(xSQL, AppState.DbConnection)
            ' The id is sent as a string parameter, and only rows whose SUBTYP is 'RES' match.
            xDA.SelectCommand.Parameters.AddWithValue("@ResvID", CStr(recordId))
            xDA.Fill(xDT)
            xDA.Dispose()
            ' If several rows match, the last one's values win. With no rows, keys 4 through 178
            ' stay empty strings.
            For xRow = 0 To xDT.Rows.Count - 1
                Me.FormValues(4) = xDT.Rows(xRow)("CHGGST")
                Me.FormValues(6) = xDT.Rows(xRow)("VIP")
                Me.FormValues(101) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217764))
                Me.FormValues(178) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217768))
                Me.FormValues(96) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217772))
                Me.FormValues(98) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217776))
                Me.FormValues(161) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217780))
                Me.FormValues(162) = xDT.Rows(xRow)(ResourceStrings.StringTable.GetString2(217784))
            Next
            ' Keys 154 and 155 come from extra queries built by appending the value just read into
            ' key 101. They therefore depend on the loop above having run first.
            Me.FormValues(154) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217788) & Me.FormValues(101) & "")
            Me.FormValues(155) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217792) & Me.FormValues(101) & "")
            ' For a positive recordId, the lookups replace the values just read for keys 161 and
            ' 162. Otherwise the row values are kept.
            If recordId > 0 Then Me.FormValues(161) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217796) & recordId & "")
            If recordId > 0 Then Me.FormValues(162) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217800) & recordId & "")

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "pv_ConfirmationReport", ex.Message, "")
        Finally
            If xDA IsNot Nothing Then
                xDA = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills the same keys as LoadFromDatabase, but copies them from FieldValues instead of
    ''' querying ResReservation. recordId is used only for key 1.
    ''' </summary>
    Public Sub LoadFromCache(ByVal recordId As Integer)

        Try
            Me.FormValues = New Dictionary(Of Integer, String)

            Me.FormValues.Clear()
            Me.FormValues.Add(1, "")
            Me.FormValues.Add(4, "")
            Me.FormValues.Add(6, "")
            Me.FormValues.Add(154, "")
            Me.FormValues.Add(155, "")
            Me.FormValues.Add(101, "")
            Me.FormValues.Add(178, "")
            Me.FormValues.Add(96, "")
            Me.FormValues.Add(161, "")
            Me.FormValues.Add(98, "")
            Me.FormValues.Add(162, "")

            Me.FormValues(1) = recordId
            Me.FormValues(4) = Me.FieldValues(4)
            Me.FormValues(6) = Me.FieldValues(6)
            ' Keys 154 and 155 are still looked up in the database, keyed by the cached value in
            ' FieldValues(101).
            Me.FormValues(154) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217808) & Me.FieldValues(101) & "")
            Me.FormValues(155) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217812) & Me.FieldValues(101) & "")
            Me.FormValues(101) = Me.FieldValues(101)
            Me.FormValues(178) = Me.FieldValues(178)
            Me.FormValues(96) = Me.FieldValues(96)
            ' A positive _primaryRateId replaces the cached values for keys 161 and 162 with fresh
            ' lookups. Without one, both are copied from FieldValues unchanged.
            If Me._primaryRateId > 0 Then
                Me.FormValues(161) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217816) & Me._primaryRateId & "")
            Else
                Me.FormValues(161) = Me.FieldValues(161)
            End If
            Me.FormValues(98) = Me.FieldValues(98)
            If Me._primaryRateId > 0 Then
                Me.FormValues(162) = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(217820) & Me._primaryRateId & "")
            Else
                Me.FormValues(162) = Me.FieldValues(162)
            End If
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "pv_ConfirmationReport", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Each Tag is expected to hold the value loaded into its control. Dates are normalised through
    ''' FormatDate before the comparison, while the out time and the building, floor and unit boxes
    ''' are compared as raw text. It checks fewer fields than HasAnyChanges: check-in time, day
    ''' count and unit type are not compared.
    ''' </summary>
    Private Function HasBookingChanges() As Boolean
        If DateFormatting.FormatDate(Me.dtpInDate.Text, False, True, True) <> Me.dtpInDate.Tag _
            Or DateFormatting.FormatDate(Me.dtpOutDate.Text, False, True, True) <> Me.dtpOutDate.Tag _
            Or Not Me.dtpOutTime.Text = Me.dtpOutTime.Tag _
            Or Me.cboBuilding.Text <> Me.cboBuilding.Tag _
            Or Me.cboFloor.Text <> Me.cboFloor.Tag _
             Or Me.cboUnit.Text <> Me.cboUnit.Tag _
             Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub mnuPreviewResConfirmation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviewResConfirmation.Click
        Try
            ' Runs when either the reservation id or the tertiary rate id is positive, and always
            ' passes both so the export can use whichever is set.
            If Me._reservationId > 0 Or Me._tertiaryRateId > 0 Then

                Me._dataAccess.ExportReportFile(Me._reservationId, Me._tertiaryRateId, False, False, "")
            End If
            ' Setting a My.Forms default instance to Nothing disposes it, so the next use of
            ' ReportViewerForm creates a new one.
            My.Forms.ReportViewerForm = Nothing


        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "ApplyStatusChange", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks every field HasBookingChanges checks, plus check-in time, the day count and the unit
    ''' type. A True from HasBookingChanges therefore always means True here too.
    ''' </summary>
    Private Function HasAnyChanges() As Boolean

        Try
            If Me.dtpOutTime.Text <> Me.dtpOutTime.Tag Or DateFormatting.FormatDate(Me.dtpOutDate.Text, False, True, True) <> Me.dtpOutDate.Tag _
            Or DateFormatting.FormatDate(Me.dtpInDate.Text, False, True, True) <> Me.dtpInDate.Tag Or _
            Me.dtpInTime.Text <> Me.dtpInTime.Tag Or _
             Me.cboBuilding.Text <> Me.cboBuilding.Tag Or _
            Me.cboFloor.Text <> Me.cboFloor.Tag _
             Or Me.nduNoOfDays.Value <> Me.nduNoOfDays.Tag Or Me.cboUnitType.Text <> Me.cboUnitType.Tag Or Me.cboUnit.Text <> Me.cboUnit.Tag Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & "HasAnyChanges", ex.Message, "")
            ' After reporting an error, the method answers False, so a failed comparison is
            ' treated as "nothing changed".
            Return False

        End Try
    End Function
#End Region


End Class
