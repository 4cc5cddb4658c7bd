' Handles the print, preview, email and export actions of the guest folio form for the current
' booking held in _bookingId, plus the day-count rules applied when the plan type changes. Output
' goes one of three ways: through a SchedulerHost created per click, through a report class loaded
' by reflection from an assembly file under AppState.ActivationCode when that file exists, or
' otherwise through the default FolioReportViewer or ConfirmationReportViewer form. The two print
' buttons refuse to run while the in date or day count differs from _originalInDate and
' _originalNoOfDays. On their normal path the menu handlers reset SelectedIndex to -1 after
' acting, and exceptions caught in each method are reported through AppState.HandleError with
' _errorPrefix.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports ZALDETIA.LanguageResource
Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Plan type last accepted by RecalculateOutDate; when a new plan is refused, the combo box is
    ''' set back to this value.
    ''' </summary>
    Dim _previousPlanType As Integer

    Private Sub SaveGroupMember(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintMember.Click
        ' Only the date part of the in date is compared; a change to either value since
        ' _originalInDate and _originalNoOfDays were taken stops the print with the refresh
        ' warning, so the output cannot differ from what the screen shows.
        If _originalInDate.Date <> dtpInDate.Value.Date Or _originalNoOfDays <> Me.nduNoOfDays.Value Then
            zaldetiaMsgBox.Show(HotelMessageConstants.RefreshWarningMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        ' A selected row in the group grid is required; with none, the click does nothing.
        If Me.dgGroupMembers.SelectedRows.Count = 0 Or Me.dgGroupMembers.RowCount = 0 Then Exit Sub

        Dim nGuestGroupMgrID As Integer
        Dim nBookingReceptionID As Integer
        Dim nRoomID As Integer
        Dim obclsHC As SchedulerHost = Nothing
        Try
            obclsHC = New SchedulerHost()
            ' Each id falls back to -1 when its cell is DBNull, so a missing id reaches
            ' SchedulerHost as -1. IIf evaluates both branches, so the cell is read either way,
            ' and the Object result is converted to Integer implicitly.
            nGuestGroupMgrID = IIf(IsDBNull(Me.dgGroupMembers.SelectedRows(0).Cells("gcGGMngrID").Value), -1, Me.dgGroupMembers.SelectedRows(0).Cells("gcGGMngrID").Value)
            nBookingReceptionID = IIf(IsDBNull(Me.dgGroupMembers.SelectedRows(0).Cells("gcBookingID").Value), -1, Me.dgGroupMembers.SelectedRows(0).Cells("gcBookingID").Value)
            nRoomID = IIf(IsDBNull(Me.dgGroupMembers.SelectedRows(0).Cells("gcRoomID").Value), -1, Me.dgGroupMembers.SelectedRows(0).Cells("gcRoomID").Value)

            ' AppState.DefaultFolio picks the layout: 0 calls InvokeExternalSecondary, 1 calls
            ' InvokeExternalPrimary, and 2 calls the dated variant. Any other value prints
            ' nothing.
            Select Case AppState.DefaultFolio
                Case 0
                    obclsHC.InvokeExternalSecondary(nGuestGroupMgrID, nBookingReceptionID, nRoomID, True, False, AppState.DefaultCopies)
                Case 1
                    obclsHC.InvokeExternalPrimary(nGuestGroupMgrID, nBookingReceptionID, nRoomID, True, False, AppState.DefaultCopies)
                Case 2
                    ' The row's member flag is used only when at least one id is above 0. When
                    ' neither id is above 0, the else branch passes False in place of gcIsMember.
                    If nBookingReceptionID > 0 Or nGuestGroupMgrID > 0 Then
                        ' Non-member rows pass gcInDate and gcOutDate truncated to the date, with
                        ' gcNoOfNights. Member rows use the gcNew columns, whose dates keep their
                        ' time part. Val converts the nights, adults and children cells to
                        ' numbers.
                        If Me.dgGroupMembers.SelectedRows(0).Cells("gcIsMember").Value = False Then
                            obclsHC.InvokeExternalWithDates(nGuestGroupMgrID, nBookingReceptionID, nRoomID, CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcInDate").Value).Date, CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcOutDate").Value).Date, Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcNoOfNights").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcAdults").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcChildren").Value), Me.dgGroupMembers.SelectedRows(0).Cells("gcIsMember").Value, False, Me.dgGroupMembers.SelectedRows(0).Cells("gcIsTBGuest").Value, True, False, AppState.DefaultCopies)
                        Else
                            obclsHC.InvokeExternalWithDates(nGuestGroupMgrID, nBookingReceptionID, nRoomID, CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcNewInDate").Value), CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcNewOutDate").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcNewNoOfNights").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcAdults").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcChildren").Value), Me.dgGroupMembers.SelectedRows(0).Cells("gcIsMember").Value, False, Me.dgGroupMembers.SelectedRows(0).Cells("gcIsTBGuest").Value, True, False, AppState.DefaultCopies)
                        End If
                    Else
                        obclsHC.InvokeExternalWithDates(nGuestGroupMgrID, nBookingReceptionID, nRoomID, CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcInDate").Value).Date, CDate(Me.dgGroupMembers.SelectedRows(0).Cells("gcOutDate").Value).Date, Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcNoOfNights").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcAdults").Value), Val(Me.dgGroupMembers.SelectedRows(0).Cells("gcChildren").Value), False, False, Me.dgGroupMembers.SelectedRows(0).Cells("gcIsTBGuest").Value, True, False, AppState.DefaultCopies)
                    End If

            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        Finally
            obclsHC = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Prints through the optional report assembly when its file exists, and otherwise through the
    ''' built-in folio viewer.
    ''' </summary>
    Private Sub RunExternalCheckIn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim mobjReportEngin As Object
        Dim msDLLName As String = HotelMessageConstants.HotelDll
        ' Path of the optional report assembly; whether this file exists decides between the
        ' reflection route and FolioReportViewer.
        Dim msDLLPath As String = AppState.ActivationCode & HotelMessageConstants.HotelReportDllPath
        Try
            ' Same stale-date guard as SaveGroupMember, here placed inside the Try block.
            If _originalInDate.Date <> dtpInDate.Value.Date Or _originalNoOfDays <> Me.nduNoOfDays.Value Then
                zaldetiaMsgBox.Show(HotelMessageConstants.RefreshWarningMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            ' Dim obj(7) gives eight slots, 0 to 7, passed positionally to the reflected method.
            ' Their count and order must match its parameter list, or Invoke throws and the Catch
            ' reports it. FolioMenuClick builds the same array but sets obj(6) to True for its
            ' first item.
            Dim obj(7) As Object
            obj(0) = AppState.DbConnection
            obj(1) = _bookingId
            obj(2) = AppState.ClientModuleId
            obj(3) = AppState.CurrentUser
            obj(4) = AppState.ContactInfo
            obj(5) = AppState.CurrentModule
            obj(6) = False
            obj(7) = False
            If System.IO.File.Exists(msDLLPath) Then
                Dim assembly As Assembly = Assembly.LoadFile(msDLLPath)
                ' The type name is built from HotelDll and AllConfirmation. If no such type
                ' exists, GetType returns Nothing and CreateInstance throws, which ends in the
                ' Catch.
                Dim tyModuleClass As Type = assembly.GetType(msDLLName & HotelMessageConstants.AllConfirmation)
                mobjReportEngin = Activator.CreateInstance(tyModuleClass)
                ' The method name is assembled from constants at run time. If GetMethod finds
                ' nothing it returns Nothing, and the Invoke call then throws, which is also
                ' caught.
                Dim MethodInfo As MethodInfo = tyModuleClass.GetMethod("Prepare" & HotelMessageConstants.Hotels & HotelMessageConstants.AllConfirmationEngine)
                MethodInfo.Invoke(mobjReportEngin, obj)
            Else
                ' The booking id check applies only to the built-in viewer path.
                If _bookingId <= 0 Then
                    zaldetiaMsgBox.Show(HotelMessageConstants.PleaseSelectWarning, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
                My.Forms.FolioReportViewer.LoadHotelFolioForm(_bookingId, False, False)
                ' Assigning Nothing to a My.Forms default instance disposes it, so the next access
                ' builds a fresh viewer instead of reusing this one.
                My.Forms.FolioReportViewer = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the UpdatePayment statement from HotelMessageConstants as a text command on the shared
    ''' AppState.DbConnection. That connection must already be open, because ExecuteNonQuery does
    ''' not open it.
    ''' </summary>
    Private Sub UpdateBookingStatus(ByVal nMngrID As Integer)
        Dim msSql As String
        Dim obclsCmd As SqlClient.SqlCommand
        msSql = ""
        obclsCmd = Nothing
        Try
            msSql = HotelMessageConstants.UpdatePayment
            obclsCmd = New SqlClient.SqlCommand
            With obclsCmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = msSql
                .Connection = AppState.DbConnection
                ' Binds _bookingId, GuestId and nMngrID under the three parameter names held in
                ' HotelMessageConstants. The values travel as parameters rather than being spliced
                ' into msSql, and the affected-row count is ignored.
                .Parameters.AddWithValue(HotelMessageConstants.HotelPayID, _bookingId)
                .Parameters.AddWithValue(HotelMessageConstants.LangCode, GuestId)
                .Parameters.AddWithValue(HotelMessageConstants.BillToID, nMngrID)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            ' The error details carry the SQL text plus the manager id, so the failing call can be
            ' identified.
            AppState.HandleError(_errorPrefix & HotelMessageConstants.UpdateMessageCaption, ex.Message, msSql & HotelMessageConstants.Bill_To_ID & CStr(nMngrID))
        Finally
            obclsCmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reshapes the day-count spinner to the selected plan and moves the out date to match.
    ''' ReadAmount yields a day value for the plan, ResolveDateRangeDays turns it into a step size
    ''' from the in date, and the current day count is tested as a whole multiple of that step.
    ''' </summary>
    Private Sub RecalculateOutDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        Dim ndays As Integer = 0
        Dim sPlanType As String = ""
        Dim nRes As Double = 0.0
        Dim nPlanIncreval As Integer = 0
        Try

            ' Does nothing while _isLoaded is False; this method clears the flag itself around its
            ' own spinner changes.
            If _isLoaded Then

                ndays = _planCalculator.ReadAmount(CInt(Me.cboPlanType.SelectedValue))
                nPlanIncreval = Val(SalesHelpers.ResolveDateRangeDays(dtpInDate.Value, ndays))

                ' Example: a step of 7 with 10 days gives 10 Mod 7 = 3, a mismatch. A count of 14
                ' gives 0 and goes straight to the reshape branch below.
                nRes = Val(Me.nduNoOfDays.Value) Mod nPlanIncreval
                If nRes <> 0 Then
                    ' A mismatch is acted on only when the group grid is empty. With group members
                    ' present nothing is reshaped, yet the new plan is still recorded at the end.
                    If Me.dgGroupMembers.RowCount <= 0 Then
                        ' With a step smaller than the day count (step 7, 10 days), the plan is
                        ' refused and the combo is put back to _previousPlanType, which can raise
                        ' this handler again for the old plan. Otherwise (step 7, 5 days) the
                        ' spinner is reshaped.
                        If nPlanIncreval < Me.nduNoOfDays.Value Then
                            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1107, HotelMessageConstants.NoOfDaysValidation), AppState.AppTitle, MessageBoxIcon.Warning)
                            Me.cboPlanType.SelectedValue = _previousPlanType
                            Exit Sub
                        Else
                            ' The flag is cleared so the spinner changes below do not trigger code
                            ' that checks it. Setting Minimum above the current value pulls Value
                            ' up to it, for example from 5 days to 7.
                            _isLoaded = False
                            ' For -3 the minimum is the day count from the in date to the same
                            ' date next month (15 Jan gives 31), and the step is resolved from
                            ' that later date. -4 does the same over one year (365 or 366). Any
                            ' other value uses the step for both minimum and increment.
                            If ndays = -3 Then
                                Me.nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))
                                nPlanIncreval = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddMonths(1), ndays)
                                Me.nduNoOfDays.Increment = nPlanIncreval
                            Else
                                If ndays = -4 Then
                                    Me.nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                                    nPlanIncreval = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), ndays)
                                    Me.nduNoOfDays.Increment = nPlanIncreval
                                Else
                                    Me.nduNoOfDays.Minimum = nPlanIncreval
                                    Me.nduNoOfDays.Increment = nPlanIncreval
                                End If
                            End If
                            _isLoaded = True
                            ' The out date is the in date's date part plus the possibly raised day
                            ' count, for example 10 Mar plus 7 gives 17 Mar.
                            dtpOutDate.Value = CDate(dtpInDate.Value.Date.AddDays(Me.nduNoOfDays.Value))
                        End If
                    End If
                Else
                    ' The day count already fits the step, so the spinner is reshaped the same
                    ' way, without the group-member check.
                    _isLoaded = False
                    If ndays = -3 Then
                        Me.nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddMonths(1))

                        nPlanIncreval = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddMonths(1), ndays)
                        Me.nduNoOfDays.Increment = nPlanIncreval
                    Else
                        If ndays = -4 Then
                            Me.nduNoOfDays.Minimum = DateDiff(DateInterval.Day, dtpInDate.Value, dtpInDate.Value.AddYears(1))
                            nPlanIncreval = SalesHelpers.ResolveDateRangeDays(dtpInDate.Value.AddYears(1), ndays)
                            Me.nduNoOfDays.Increment = nPlanIncreval
                        Else
                            Me.nduNoOfDays.Minimum = nPlanIncreval
                            Me.nduNoOfDays.Increment = nPlanIncreval
                        End If
                    End If
                    _isLoaded = True
                    dtpOutDate.Value = CDate(dtpInDate.Value.Date.AddDays(Me.nduNoOfDays.Value))
                End If
            Else
                Exit Sub
            End If

            ' Reached after an accepted change, or when group members block the reshape. The plan
            ' becomes the new fallback value, and _guestCount takes the day count.
            _previousPlanType = CInt(Me.cboPlanType.SelectedValue)
            _guestCount = Convert.ToInt32(Me.nduNoOfDays.Value)
        Catch exp As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PlanTypeSelectedIndexChangeMsgCaption, exp.Message, sPlanType & HotelMessageConstants.GuestGroupMngrIDCaption & CStr(_bookingId))
        End Try
    End Sub
    ''' <summary>
    ''' Items 0 and 1 produce the folio through PrepareFolio in the assembly at FolioRevised or,
    ''' when that file is absent, through FolioReportViewer. They differ only in obj(6) and in the
    ''' viewer's second argument, which are True for item 0. Item 2 runs EmailDocuments.
    ''' </summary>
    Private Sub FolioMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolio.SelectedIndexChanged

        Dim sDLLName As String = HotelMessageConstants.Hotels & "Rc"
        Dim sModulePAth As String = AppState.ActivationCode & HotelMessageConstants.FolioRevised
        Dim objFolio As Object
        Try


            If kcmFolio.SelectedIndex = 0 Then
                If File.Exists(sModulePAth) Then
                    Dim obj(7) As Object
                    obj(0) = AppState.DbConnection
                    obj(1) = _bookingId
                    obj(2) = AppState.ClientModuleId
                    obj(3) = AppState.CurrentUser
                    obj(4) = AppState.ContactInfo
                    obj(5) = AppState.CurrentModule
                    obj(6) = True
                    obj(7) = False
                    Dim assembly As Assembly = Assembly.LoadFile(sModulePAth)
                    ' The type name is the Hotels constant, then Rc, then the RC constant. A type
                    ' that cannot be found makes CreateInstance throw into the Catch.
                    Dim tyModuleClass As Type = assembly.GetType(sDLLName & HotelMessageConstants.RC)

                    objFolio = Activator.CreateInstance(tyModuleClass)
                    Dim MethodInfo As MethodInfo = tyModuleClass.GetMethod("PrepareFolio")
                    MethodInfo.Invoke(objFolio, obj)
                Else
                    ' Early exits reset the menu themselves, because Exit Sub skips the reset at
                    ' the end.
                    If _bookingId <= 0 Then
                        zaldetiaMsgBox.Show(HotelMessageConstants.PleaseSelectWarning, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        kcmFolio.SelectedIndex = -1
                        Exit Sub
                    End If
                    My.Forms.FolioReportViewer.LoadHotelFolioForm(_bookingId, True, False)
                    My.Forms.FolioReportViewer = Nothing
                End If
            ElseIf kcmFolio.SelectedIndex = 1 Then
                If File.Exists(sModulePAth) Then
                    Dim obj(7) As Object
                    obj(0) = AppState.DbConnection
                    obj(1) = _bookingId
                    obj(2) = AppState.ClientModuleId
                    obj(3) = AppState.CurrentUser
                    obj(4) = AppState.ContactInfo
                    obj(5) = AppState.CurrentModule
                    obj(6) = False
                    obj(7) = False
                    Dim assembly As Assembly = Assembly.LoadFile(sModulePAth)
                    Dim tyModuleClass As Type = assembly.GetType(sDLLName & HotelMessageConstants.RC)

                    objFolio = Activator.CreateInstance(tyModuleClass)
                    Dim MethodInfo As MethodInfo = tyModuleClass.GetMethod("PrepareFolio")
                    MethodInfo.Invoke(objFolio, obj)


                Else
                    If _bookingId <= 0 Then
                        zaldetiaMsgBox.Show(HotelMessageConstants.PleaseSelectWarning, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        kcmFolio.SelectedIndex = -1
                        Exit Sub
                    End If
                    My.Forms.FolioReportViewer.LoadHotelFolioForm(_bookingId, False, False)
                    My.Forms.FolioReportViewer = Nothing
                End If
            ElseIf kcmFolio.SelectedIndex = 2 Then
                EmailDocuments()
            End If
            ' Resetting to -1 lets the same item be chosen again. The change to -1 raises this
            ' handler once more, where no branch matches and the index is already -1, so no
            ' further event follows.
            kcmFolio.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Without a saved booking the menu is just cleared. Items 0 and 1 open the confirmation viewer
    ''' with True or False as its second argument, and item 2 runs EmailDocumentsWithNote.
    ''' </summary>
    Private Sub ConfirmFolioMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolioConfirmation.SelectedIndexChanged

        Try
            If _bookingId <= 0 Then
                kcmFolioConfirmation.SelectedIndex = -1
                Exit Sub
            End If
            If kcmFolioConfirmation.SelectedIndex = 0 Then
                My.Forms.ConfirmationReportViewer.LoadConfirmation(_bookingId, True, False)
            ElseIf kcmFolioConfirmation.SelectedIndex = 1 Then
                My.Forms.ConfirmationReportViewer.LoadConfirmation(_bookingId, False, False)
            ElseIf kcmFolioConfirmation.SelectedIndex = 2 Then
                EmailDocumentsWithNote()
            End If
            My.Forms.ConfirmationReportViewer = Nothing
            ' This reset re-enters the handler, which matches no item and only drops the viewer
            ' instance again.
            kcmFolioConfirmation.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls ExportReportFile once per row of two queries tied to the booking. Reservation ids are
    ''' passed as the first argument with -1 as the second, and guest group manager ids as the
    ''' second with -1 as the first.
    ''' </summary>
    Private Sub SyncGroupMembers(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmPrintAllConfirmation.Click

        Dim Sql As String = ""
        Dim daTemp As SqlDataAdapter = Nothing
        Dim dtTemp As DataTable = Nothing
        Dim i As Integer
        Dim obclsHC As SchedulerHost = Nothing
        Try
            If _bookingId <= 0 Then Exit Sub

            obclsHC = New SchedulerHost
            ' Each query is built by placing _bookingId, an integer, between two constant
            ' fragments.
            Sql = HotelMessageConstants.SelectFromReservation & CStr(_bookingId) & HotelMessageConstants.AndCheckReservationStatus
            dtTemp = New DataTable
            daTemp = New SqlDataAdapter
            daTemp.SelectCommand = New SqlCommand(Sql, AppState.DbConnection)
            daTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then
                Dim nRsvID As Integer
                For i = 0 To dtTemp.Rows.Count - 1
                    ' A DBNull id makes CInt throw. That ends the loop, skips the remaining rows
                    ' and the second query, and the error is reported.
                    nRsvID = CInt(dtTemp.Rows(i).Item(HotelMessageConstants.FieldIDCap))
                    obclsHC.ExportReportFile(nRsvID, -1, True, False, "")
                Next
            End If
            Sql = HotelMessageConstants.SelectFromGuestGroupMngr & CStr(_bookingId) & HotelMessageConstants.AndCheckReservationStatus
            ' A fresh DataTable is needed because Fill adds to any rows already present; reusing
            ' dtTemp would carry the reservation rows into the second loop.
            dtTemp = New DataTable
            daTemp.SelectCommand = New SqlCommand(Sql, AppState.DbConnection)
            daTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then
                Dim nGuestGroupMgrID As Integer
                For i = 0 To dtTemp.Rows.Count - 1
                    nGuestGroupMgrID = CInt(dtTemp.Rows(i).Item(HotelMessageConstants.GuestGMngrIDCap))
                    obclsHC.ExportReportFile(-1, nGuestGroupMgrID, True, False, "")
                Next
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        Finally
            obclsHC = Nothing
            daTemp = Nothing
            dtTemp = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The SchedulerHost is built on every index change, including the -1 reset. Items 0 and 1 call
    ''' ScheduleNotification with the fifth argument True or False and the sixth False. Item 2 runs
    ''' SendConfirmationEmail, which passes True as the sixth argument.
    ''' </summary>
    Private Sub PaymentMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmPayment.SelectedIndexChanged
        Dim objclsHC As SchedulerHost = New SchedulerHost
        Try

            If kcmPayment.SelectedIndex = 0 Then
                objclsHC.ScheduleNotification(_bookingId, Trim(Me.txtGroupName.Text), HotelMessageConstants.PaymentCaption, Trim(Me.txtFullName.Text), True, False)
            ElseIf kcmPayment.SelectedIndex = 1 Then
                objclsHC.ScheduleNotification(_bookingId, Trim(Me.txtGroupName.Text), HotelMessageConstants.PaymentCaption, Trim(Me.txtFullName.Text), False, False)
            ElseIf kcmPayment.SelectedIndex = 2 Then
                SendConfirmationEmail()
            End If
            ' The reset re-raises this event, and no item matches -1.
            kcmPayment.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        Finally
            objclsHC = Nothing
        End Try
    End Sub
    Public Sub SendConfirmationEmail()
        Dim umailsend As ELTETIX.Libraries.Email
        Dim objclsHC As SchedulerHost
        Dim sToAddress As String = ""
        objclsHC = Nothing
        umailsend = Nothing
        Dim sBody As String = ""
        Try

            ' The body joins the non-empty company details with semicolons, and the email and
            ' culture name each get an extra leading semicolon. Example: company A, city B, email
            ' e and culture c give A;B;;e;;c.
            If AppState.CompanyName <> "" Then
                sBody += AppState.CompanyName + ";"
            End If
            If AppState.AddressLine1 <> "" Then
                sBody += AppState.AddressLine1 + ";"
            End If
            If AppState.AddressLine2 <> "" Then
                sBody += AppState.AddressLine2 + ";"
            End If
            If AppState.City <> "" Then
                sBody += AppState.City + ";"
            End If
            If AppState.PostalCode <> "" Then
                sBody += AppState.PostalCode + ";"
            End If
            If AppState.Email <> "" Then
                sBody += ";" + AppState.Email + ";"
            End If
            If AppState.CultureName <> "" Then
                sBody += ";" + AppState.CultureName
            End If
            ' Nothing is scheduled or sent unless TryResolveRecipient returns True; sToAddress is
            ' then the recipient.
            If TryResolveRecipient(sToAddress) Then
                objclsHC = New SchedulerHost()
                ' This call runs before the file check, and mail goes out only if the PDF path
                ' exists after it.
                objclsHC.ScheduleNotification(_bookingId, Trim(Me.txtGroupName.Text), HotelMessageConstants.PaymentCaption, Trim(Me.txtFullName.Text), False, True)
                ' The PDF path is AppState.ServerHost, then the HotelPayID constant, the booking
                ' id and .pdf, so booking 42 ends in 42.pdf. The check, the attachment and the
                ' delete use the same expression, and all three must stay identical.
                If System.IO.File.Exists(AppState.ServerHost & HotelMessageConstants.HotelPayID & CStr(_bookingId) & ".pdf") Then
                    umailsend = New ELTETIX.Libraries.Email
                    With umailsend
                        .ApplicationName = AppState.AppTitle
                        .DatabaseConnection = AppState.DbConnection
                        .FromAddress = AppState.Email
                        .ToAddress = sToAddress
                        .Subject = AppState.CompanyName + " " + HotelMessageConstants.ReportSubjectPreText + " " + ContactData(188) + " " + ContactData(95) + HotelMessageConstants.Confirmation
                        .Body = sBody
                        .strDisplayName = AppState.CompanyName

                        ' The PDF is deleted and the message shown only when SendEmail returns
                        ' True; on False the file stays and no message appears. DoEvents processes
                        ' pending window messages before the message box opens.
                        If .SendEmail(AppState.ServerHost & HotelMessageConstants.HotelPayID & CStr(_bookingId) & ".pdf", Nothing) = True Then
                            System.IO.File.Delete(AppState.ServerHost & HotelMessageConstants.HotelPayID & CStr(_bookingId) & ".pdf")
                            System.Windows.Forms.Application.DoEvents()
                            zaldetiaMsgBox.Show(HotelMessageConstants.MailSendMsg & sToAddress, AppState.AppTitle, MessageBoxIcon.Warning)

                        End If
                    End With
                End If


            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")


        Finally
            objclsHC = Nothing
            umailsend = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Makes the same ScheduleNotification call as item 1 of the payment menu, with both flags
    ''' False, from a plain click.
    ''' </summary>
    Private Sub SaveGroupRecord(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmAmountPaidReceiptNo.Click
        Dim objclsHC As SchedulerHost = New SchedulerHost
        Try
            objclsHC.ScheduleNotification(_bookingId, Trim(Me.txtGroupName.Text), HotelMessageConstants.PaymentCaption, Trim(Me.txtFullName.Text), False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        Finally
            objclsHC = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Items 0 and 1 call DispatchAlert with the fourth argument True or False, and item 2 runs
    ''' SendRegistrationEmail. The index is then reset to -1, which re-enters this handler with no
    ''' matching item.
    ''' </summary>
    Private Sub OtherChargesMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmOtherCharges.SelectedIndexChanged

        Dim objclsHC As SchedulerHost = New SchedulerHost
        Try

            If kcmOtherCharges.SelectedIndex = 0 Then
                objclsHC.DispatchAlert(_bookingId, Trim(Me.txtGroupName.Text), Trim(Me.txtFullName.Text), True, False)
            ElseIf kcmOtherCharges.SelectedIndex = 1 Then
                objclsHC.DispatchAlert(_bookingId, Trim(Me.txtGroupName.Text), Trim(Me.txtFullName.Text), False, False)
            ElseIf kcmOtherCharges.SelectedIndex = 2 Then
                SendRegistrationEmail()
            End If
            kcmOtherCharges.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & HotelMessageConstants.PrintMessageCaption, ex.Message, "")
        Finally
            objclsHC = Nothing
        End Try

    End Sub

End Class
