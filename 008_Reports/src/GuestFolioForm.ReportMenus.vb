' Handles the report drop-down menus and the guest-history button on the folio form. Each menu
' works on the current reservation or group held in _reservationId and _groupId. Entries 0 and 1
' hand the ids to a single _folioService method, and differ only in one True/False argument. Entry
' 2 fills the default ReservationForm instance with check-in fields and calls SendReservationEmail
' with a code specific to that menu. Every menu handler then resets its menu to -1 and releases
' My.Forms.ReservationForm in its Finally block, and any error goes to AppState.HandleError with a
' caption built from _captionPrefix and a resource string.
Imports zaldetiaMessageBox

Partial Public Class GuestFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Declaration"

#End Region 'Declaration

#Region "Private Methods"

    ''' <summary>
    ''' Runs on every index change, including the change to -1 that its own reset causes; the guard
    ''' below turns that pass into a no-op.
    ''' </summary>
    Private Sub BusinessSourceFolioMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmBusinessSourceFolio2.SelectedIndexChanged
        Dim objReservation As CheckInInfoLoader = Nothing

        Try
            If kcmBusinessSourceFolio2.SelectedIndex = -1 Then
                Exit Sub
            End If

            ' Entries 0 and 1 differ only in the fourth argument (True versus False). Unlike the
            ' payment and other-charges menus, no name is loaded here.
            If kcmBusinessSourceFolio2.SelectedIndex = 0 Then
                _folioService.InvokeExternalTertiary(_reservationId, _groupId, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 1 Then
                _folioService.InvokeExternalTertiary(_reservationId, _groupId, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 2 Then
                ' Entry 2 uses the default ReservationForm instance to carry data: the loader
                ' fills a new FieldValues dictionary, and the row and group setters tell
                ' SendReservationEmail whether that data is a single reservation or a group.
                objReservation = New CheckInInfoLoader
                Dim objSharedData As ReservationForm = My.Forms.ReservationForm
                objSharedData.FieldValues = New Dictionary(Of Int32, String)

                ' A reservation id takes precedence over a group id. With _reservationId = 12 and
                ' _groupId = 4, the single-reservation load runs and SetInt3 gets 0. With
                ' _reservationId = 0 and _groupId = 4, the group load runs, SetSelectedRow gets 0
                ' and SetInt3 gets 4. If both ids are 0, neither load runs and the email call gets
                ' an empty dictionary.
                If _reservationId > 0 Then
                    objReservation.LoadCheckInInfo(_reservationId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(_reservationId)
                    objSharedData.SetInt3(0)
                ElseIf _groupId > 0 Then
                    objReservation.LoadCheckInInfo2(_groupId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(0)
                    objSharedData.SetInt3(_groupId)
                End If
                objSharedData.SetInt5(0)
                objSharedData.SendReservationEmail(5, False)
                objSharedData = Nothing
            End If

            ' Clearing the selection lets the user pick the same entry again, since
            ' SelectedIndexChanged fires only when the index actually changes.
            kcmBusinessSourceFolio2.SelectedIndex = -1
        Catch ex As Exception
            ' Unlike the other handlers, this one passes the full exception text, stack trace
            ' included, rather than only the message.
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108224), ex.ToString, "")
        Finally
            ' Assigning Nothing to a My.Forms default instance disposes it. The next access then
            ' builds a new ReservationForm instead of reusing one that still holds this folio's
            ' fields.
            If My.Forms.ReservationForm IsNot Nothing Then
                My.Forms.ReservationForm = Nothing
            End If

            If objReservation IsNot Nothing Then
                objReservation = Nothing
            End If
        End Try
    End Sub

    Private Sub PaymentReportMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmPaymentReport.SelectedIndexChanged
        Dim objReservation As CheckInInfoLoader
        Dim strFullName As String = ""
        objReservation = Nothing

        Try

            ' LoadUnitCode runs before the index is examined, so it also runs on the extra pass
            ' with index -1 that the reset below causes. That pass matches no branch.
            Call LoadUnitCode(strFullName, _reservationId, _groupId)
            If kcmPaymentReport.SelectedIndex = 0 Then
                ' Entries 0 and 1 pass strFullName as it stands after LoadUnitCode, and differ
                ' only in the fifth argument.
                _folioService.ForwardRequest(_reservationId, _groupId, 0, strFullName, True, False)
            ElseIf kcmPaymentReport.SelectedIndex = 1 Then
                _folioService.ForwardRequest(_reservationId, _groupId, 0, strFullName, False, False)
            ElseIf kcmPaymentReport.SelectedIndex = 2 Then
                objReservation = New CheckInInfoLoader
                Dim objSharedData As ReservationForm = My.Forms.ReservationForm
                objSharedData.FieldValues = New Dictionary(Of Int32, String)

                If _reservationId > 0 Then
                    objReservation.LoadCheckInInfo(_reservationId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(_reservationId)
                    objSharedData.SetInt3(0)
                ElseIf _groupId > 0 Then
                    objReservation.LoadCheckInInfo2(_groupId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(0)
                    objSharedData.SetInt3(_groupId)
                End If
                objSharedData.SetInt5(0)
                ' Code 8 sets this report apart from the entry-2 codes of the other menus (5, 9,
                ' 10 and 7). This menu does not copy strFullName to the form.
                objSharedData.SendReservationEmail(8, False)
                objSharedData = Nothing
            End If

            kcmPaymentReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108228), ex.Message, "")
        Finally
            objReservation = Nothing

            ' The default instance is cleared unconditionally, even when entry 2 was not chosen.
            My.Forms.ReservationForm = Nothing
        End Try

    End Sub

    Private Sub OtherChargesReportMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmOtherChargesReport.SelectedIndexChanged
        Dim objReservation As CheckInInfoLoader
        Dim strFullName As String = ""
        objReservation = Nothing

        Try
            ' As in the payment menu, this runs for every index, including -1, before any branch
            ' is chosen.
            Call LoadUnitCode(strFullName, _reservationId, _groupId)
            If kcmOtherChargesReport.SelectedIndex = 0 Then
                _folioService.ExecuteExternalRequest(_reservationId, _groupId, 0, strFullName, True, False)
            ElseIf kcmOtherChargesReport.SelectedIndex = 1 Then
                _folioService.ExecuteExternalRequest(_reservationId, _groupId, 0, strFullName, False, False)
            ElseIf kcmOtherChargesReport.SelectedIndex = 2 Then
                objReservation = New CheckInInfoLoader
                Dim objSharedData As ReservationForm = My.Forms.ReservationForm
                objSharedData.FieldValues = New Dictionary(Of Int32, String)

                If _reservationId > 0 Then
                    objReservation.LoadCheckInInfo(_reservationId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(_reservationId)
                    objSharedData.SetInt3(0)
                ElseIf _groupId > 0 Then
                    objReservation.LoadCheckInInfo2(_groupId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(0)
                    objSharedData.SetInt3(_groupId)
                End If
                objSharedData.SetInt5(0)
                ' Only this menu copies strFullName into the form's txtFullName box, so the name
                ' is on the form before SendReservationEmail(9) runs.
                objSharedData.txtFullName.Text = strFullName
                objSharedData.SendReservationEmail(9, False)
                objSharedData = Nothing
            End If

            kcmOtherChargesReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108232), ex.Message, "")
        Finally
            objReservation = Nothing

            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    Private Sub RentalChargesReportMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmRentalChargesReport.SelectedIndexChanged
        Dim objReservation As CheckInInfoLoader = Nothing

        Try
            ' Here the id choice is a plain Else. When _reservationId is 0, the group id is sent
            ' even if it is also 0, whereas the other menus pass both ids together.
            If kcmRentalChargesReport.SelectedIndex = 0 Then
                If _reservationId > 0 Then
                    ' The second argument is 2 with a reservation id and 7 with a group id. The
                    ' third argument separates entry 0 (True) from entry 1 (False).
                    _folioService.QueueRemoteCall(_reservationId, 2, True, False)
                Else
                    _folioService.QueueRemoteCall(_groupId, 7, True, False)
                End If
            ElseIf kcmRentalChargesReport.SelectedIndex = 1 Then
                If _reservationId > 0 Then
                    _folioService.QueueRemoteCall(_reservationId, 2, False, False)
                Else
                    _folioService.QueueRemoteCall(_groupId, 7, False, False)
                End If
            ElseIf kcmRentalChargesReport.SelectedIndex = 2 Then
                objReservation = New CheckInInfoLoader
                Dim objSharedData As ReservationForm = My.Forms.ReservationForm
                objSharedData.FieldValues = New Dictionary(Of Int32, String)

                If _reservationId > 0 Then
                    objReservation.LoadCheckInInfo(_reservationId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(_reservationId)
                    objSharedData.SetInt3(0)
                ElseIf _groupId > 0 Then
                    objReservation.LoadCheckInInfo2(_groupId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(0)
                    objSharedData.SetInt3(_groupId)
                End If
                objSharedData.SetInt5(0)
                objSharedData.SendReservationEmail(10, False)
                objSharedData = Nothing
            End If

            kcmRentalChargesReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108236), ex.Message, "")
        Finally
            objReservation = Nothing

            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    Private Sub FolioRegistrationMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kcmFolioRegistrationForm.SelectedIndexChanged
        Dim objReservation As CheckInInfoLoader = Nothing

        Try
            If kcmFolioRegistrationForm.SelectedIndex = 0 Then
                ' Entries 0 and 1 pass an empty string where the payment and other-charges menus
                ' pass the loaded name.
                _folioService.RunExternalWithText(_reservationId, _groupId, 0, "", True, False)
            ElseIf kcmFolioRegistrationForm.SelectedIndex = 1 Then
                _folioService.RunExternalWithText(_reservationId, _groupId, 0, "", False, False)
            ElseIf kcmFolioRegistrationForm.SelectedIndex = 2 Then
                objReservation = New CheckInInfoLoader
                Dim objSharedData As ReservationForm = My.Forms.ReservationForm
                objSharedData.FieldValues = New Dictionary(Of Int32, String)

                If _reservationId > 0 Then
                    objReservation.LoadCheckInInfo(_reservationId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(_reservationId)
                    objSharedData.SetInt3(0)
                ElseIf _groupId > 0 Then
                    objReservation.LoadCheckInInfo2(_groupId, objSharedData.FieldValues)
                    objSharedData.SetSelectedRow(0)
                    objSharedData.SetInt3(_groupId)
                End If
                objSharedData.SetInt5(0)
                ' Only this menu blanks cboMicroUnit on the form before sending code 7.
                objSharedData.cboMicroUnit.Text = ""
                objSharedData.SendReservationEmail(7, False)
                objSharedData = Nothing
            End If

            kcmFolioRegistrationForm.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108240), ex.Message, "")
        Finally
            objReservation = Nothing

            My.Forms.ReservationForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the stay history for the row selected in whichever grid tab is showing, after refusing
    ''' stays that lie wholly in the past for users without past-date access.
    ''' </summary>
    Private Sub OpenSelectedGuestRecord(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestHistory.Click
        Dim intBusinessSource As Int32
        Dim intReservationID As Int32 = 0
        intBusinessSource = 0
        Dim dtpArrivalDate, dtpDepartureDate As Date
        Dim objGuest As GuestStayHistoryForm

        Try
            ' The shared grid is used only when the shared page is selected. Any other page falls
            ' back to the main grid for the date check.
            Dim dgSource As DataGridView = If(tabGrid.SelectedPage.Name = pgSharedPage.Name, dgSharedGuest, dgMainGuest)
            If dgSource.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            ' Cells 5 and 6 hold the arrival and departure dates, and .Date drops the time so the
            ' comparison below works by day. A cell that is not a date makes CDate throw, which
            ' ends in the error handler.
            dtpArrivalDate = CDate(dgSource.SelectedRows(0).Cells(5).Value).Date
            dtpDepartureDate = CDate(dgSource.SelectedRows(0).Cells(6).Value).Date

            ' When AccessPastDatesRight is 0, a stay that both arrived and departed before the
            ' reference date is refused. Example: with a reference date of the 10th, a stay from the
            ' 3rd to the 7th is blocked, but one from the 8th to the 12th is allowed because its
            ' departure is not earlier.
            If AppState.AccessPastDatesRight = 0 And dtpArrivalDate.Date < AppState.ReferenceDate.Date And dtpDepartureDate.Date < AppState.ReferenceDate.Date Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, ResourceStrings.StringTable.GetString2(108244)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The page test is repeated to read the ids. If the selected page is neither the main
            ' nor the shared page, both ids stay 0 and the history form still opens with
            ' ShowHistory(0, 0).
            If tabGrid.SelectedPage.Name = pgMainPage.Name Then
                If dgMainGuest.SelectedRows.Count = 0 Then
                    Exit Sub
                End If

                ' Cell 0 holds the reservation id and cell 10 the business source. Val reads the
                ' leading number of the text, so "12abc" gives 12 and non-numeric text gives 0.
                intReservationID = CInt(Val(dgMainGuest.SelectedRows(0).Cells(0).Value))
                intBusinessSource = CInt(Val(dgMainGuest.SelectedRows(0).Cells(10).Value))
            ElseIf tabGrid.SelectedPage.Name = pgSharedPage.Name Then
                If dgSharedGuest.SelectedRows.Count = 0 Then
                    Exit Sub
                End If

                intReservationID = CInt(Val(dgSharedGuest.SelectedRows(0).Cells(0).Value))
                intBusinessSource = CInt(Val(dgSharedGuest.SelectedRows(0).Cells(10).Value))
            End If

            ' ShowHistory takes the business source first and the reservation id second, the
            ' reverse of the order in which they are read.
            objGuest = New GuestStayHistoryForm
            objGuest.ShowHistory(intBusinessSource, intReservationID)

            objGuest = Nothing
        Catch ex As Exception
            AppState.HandleError(_captionPrefix & ResourceStrings.StringTable.GetString2(108248), ex.Message, "")
        End Try
    End Sub
#End Region 'Private Methods

End Class
