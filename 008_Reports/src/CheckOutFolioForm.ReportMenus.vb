' Runs the report menus of the checkout folio form: each handler reads the current record from
' _fieldValues, with key 1 as the id, keys 89 and 90 as further integers in most handlers, and
' text keys 4, 6 and 159. It then dispatches on the chosen entry. Entries 0 and 1 call a
' _reportPrinter method that differs only in a True versus False flag. Entry 2 fills the default
' ReservationForm instance and calls SendReservationEmail with a code specific to that menu. On
' success each combo handler resets its selection to -1, and every handler routes exceptions to
' AppState.HandleError with its own caption suffix.
Imports ComponentFactory.Krypton.Toolkit

Partial Class CheckOutFolioForm
    Inherits KryptonForm

    Private Sub OnBusinessSourceFolio1Click(sender As Object, e As EventArgs) Handles kcmBusinessSourceFolio1.SelectedIndexChanged
        Try
            ' Val returns 0 for blank or non-numeric text, so a missing id exits here, as does the
            ' -1 raised when the reset below re-enters this handler; for example "" and "abc" both
            ' exit, while "12" passes.
            If Val(_fieldValues.Item(1)) <= 0 Or kcmBusinessSourceFolio1.SelectedIndex = -1 Then
                kcmBusinessSourceFolio1.SelectedIndex = -1
                Exit Sub
            End If
            If kcmBusinessSourceFolio1.SelectedIndex = 0 Then
                ' The guard checks Val, but CInt parses the raw string, so "12abc" passes the
                ' guard as 12 yet makes CInt throw, which lands in the Catch.
                _reportPrinter.SubmitItemWithFlag(CInt(_fieldValues.Item(1)), 0, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 1 Then
                _reportPrinter.SubmitItemWithFlag(CInt(_fieldValues.Item(1)), 0, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 2 Then
                ' My.Forms hands back the default instance and creates it on first access; the row
                ' is set, and SetInt3 and SetInt5 are set to 0, before SendReservationEmail runs
                ' with code 4.
                Dim frm As ReservationForm = My.Forms.ReservationForm
                frm.SetSelectedRow(CInt(_fieldValues.Item(1)))
                frm.SetInt3(0)
                frm.SetInt5(0)
                frm.SendReservationEmail(4, False)
                ' Clearing the local only drops this reference; the default ReservationForm stays
                ' alive in My.Forms.
                frm = Nothing
            End If
            ' Resetting to -1 lets the same entry be chosen again and re-raises this event, which
            ' the guard turns into an immediate exit.
            kcmBusinessSourceFolio1.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128052), ex.Message, "")
        Finally
            ' Runs on every exit, including the early Exit Sub; assigning Nothing to a My.Forms
            ' property disposes that default instance.
            My.Forms.BusinessSourceForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first business-source menu, but it calls InvokeExternalTertiary, uses email
    ''' code 5 and releases no form in Finally.
    ''' </summary>
    Private Sub OnBusinessSourceFolio2Click(sender As Object, e As EventArgs) Handles kcmBusinessSourceFolio2.SelectedIndexChanged
        Try
            If Val(_fieldValues.Item(1)) <= 0 Or kcmBusinessSourceFolio2.SelectedIndex = -1 Then
                kcmBusinessSourceFolio2.SelectedIndex = -1
                Exit Sub
            End If
            If kcmBusinessSourceFolio2.SelectedIndex = 0 Then
                _reportPrinter.InvokeExternalTertiary(CInt(_fieldValues.Item(1)), 0, 0, True, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 1 Then
                _reportPrinter.InvokeExternalTertiary(CInt(_fieldValues.Item(1)), 0, 0, False, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 2 Then
                Dim frm As ReservationForm = My.Forms.ReservationForm
                frm.SetSelectedRow(CInt(_fieldValues.Item(1)))
                frm.SetInt3(0)
                frm.SetInt5(0)
                frm.SendReservationEmail(5, False)
                frm = Nothing
            End If
            kcmBusinessSourceFolio2.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128056), ex.Message, "")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no id guard, so a non-numeric id reaching CInt in entries 0 or 1 throws and
    ''' is reported through the Catch.
    ''' </summary>
    Private Sub OnFolioRegistrationClick(sender As Object, e As EventArgs) Handles kcmFolioRegistrationForm.SelectedIndexChanged
        Dim loader As CheckInInfoLoader = Nothing
        Try
            If kcmFolioRegistrationForm.SelectedIndex = 0 Then
                ' Key 159 is passed as raw text, while keys 1, 89 and 90 must parse as integers.
                _reportPrinter.RunExternalWithText(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(159), True, False)
            ElseIf kcmFolioRegistrationForm.SelectedIndex = 1 Then
                _reportPrinter.RunExternalWithText(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(159), False, False)
            ElseIf kcmFolioRegistrationForm.SelectedIndex = 2 Then
                loader = New CheckInInfoLoader
                Dim reservation As ReservationForm = My.Forms.ReservationForm
                ' A fresh dictionary replaces values left from an earlier use of the default
                ' instance; it stays empty when the id is "0" or blank, because LoadCheckInInfo is
                ' then skipped.
                reservation.FieldValues = New Dictionary(Of Integer, String)
                If Val(_fieldValues.Item(1)) > 0 Then
                    loader.LoadCheckInInfo(CInt(Val(_fieldValues.Item(1))), reservation.FieldValues)
                End If
                ' Val turns a non-numeric id into 0 instead of throwing, so this entry accepts
                ' values that fail in entries 0 and 1.
                reservation.SetSelectedRow(CInt(Val(_fieldValues.Item(1))))
                reservation.SetInt3(CInt(Val(_fieldValues.Item(89))))
                reservation.SetInt5(CInt(Val(_fieldValues.Item(90))))
                ' Selects in the reservation combo the same key-159 value that entries 0 and 1
                ' pass as text.
                reservation.cboMicroUnit.SelectedValue = _fieldValues.Item(159)
                reservation.SendReservationEmail(7, False)
                reservation = Nothing
            End If
            ' The reset re-raises this event; -1 matches no branch, so the nested call does no
            ' report work.
            kcmFolioRegistrationForm.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128060), ex.Message, "")
        Finally
            ' Clears only the local reference; the loader is created only in entry 2.
            loader = Nothing
        End Try
    End Sub

    Private Sub OnPaymentReportClick(sender As Object, e As EventArgs) Handles kcmPaymentReport.SelectedIndexChanged
        Dim loader As CheckInInfoLoader = Nothing
        Try
            If kcmPaymentReport.SelectedIndex = 0 Then
                ' The text argument joins keys 4 and 6 around a resource string, and entries 0 and
                ' 1 fetch different resource ids, so the joined text can differ between them.
                _reportPrinter.ForwardRequest(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(4) & Resources2.StringTable.GetString2(128064) & _fieldValues.Item(6), True, False)
            ElseIf kcmPaymentReport.SelectedIndex = 1 Then
                _reportPrinter.ForwardRequest(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(4) & Resources2.StringTable.GetString2(128068) & _fieldValues.Item(6), False, False)
            ElseIf kcmPaymentReport.SelectedIndex = 2 Then
                loader = New CheckInInfoLoader
                Dim reservation As ReservationForm = My.Forms.ReservationForm
                reservation.FieldValues = New Dictionary(Of Integer, String)
                If Val(_fieldValues.Item(1)) > 0 Then
                    loader.LoadCheckInInfo(CInt(Val(_fieldValues.Item(1))), reservation.FieldValues)
                End If
                reservation.SetSelectedRow(CInt(Val(_fieldValues.Item(1))))
                reservation.SetInt3(CInt(Val(_fieldValues.Item(89))))
                reservation.SetInt5(CInt(Val(_fieldValues.Item(90))))
                ' Unlike the registration menu, no combo value is set before sending with code 8.
                reservation.SendReservationEmail(8, False)
                reservation = Nothing
            End If
            kcmPaymentReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128072), ex.Message, "")
        Finally
            loader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Bound to Click rather than SelectedIndexChanged, so there is no selection to reset; it
    ''' prints for the current id with the fixed arguments 2 and False.
    ''' </summary>
    Private Sub OnAccountStatementClick(sender As Object, e As EventArgs) Handles kcmPaymentReceiptReport.Click
        Try
            My.Forms.AccountStatementForm.PrintHardCopyPayReceipt(CInt(_fieldValues.Item(1)), 2, False)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128076), ex.Message, "")
        Finally
            ' Disposes the default AccountStatementForm after each attempt, whether it succeeds or
            ' fails, so the next click builds a new instance.
            My.Forms.AccountStatementForm = Nothing
        End Try
    End Sub

    Private Sub OnOtherChargesReportClick(sender As Object, e As EventArgs) Handles kcmOtherChargesReport.SelectedIndexChanged
        Dim loader As CheckInInfoLoader = Nothing
        Try
            If kcmOtherChargesReport.SelectedIndex = 0 Then
                ' Same argument shape as the payment report, with its own pair of resource ids
                ' between keys 4 and 6.
                _reportPrinter.ExecuteExternalRequest(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(4) & Resources2.StringTable.GetString2(128080) & _fieldValues.Item(6), True, False)
            ElseIf kcmOtherChargesReport.SelectedIndex = 1 Then
                _reportPrinter.ExecuteExternalRequest(CInt(_fieldValues.Item(1)), CInt(_fieldValues.Item(89)), CInt(_fieldValues.Item(90)), _fieldValues.Item(4) & Resources2.StringTable.GetString2(128084) & _fieldValues.Item(6), False, False)
            ElseIf kcmOtherChargesReport.SelectedIndex = 2 Then
                loader = New CheckInInfoLoader
                Dim reservation As ReservationForm = My.Forms.ReservationForm
                reservation.FieldValues = New Dictionary(Of Integer, String)
                If Val(_fieldValues.Item(1)) > 0 Then
                    loader.LoadCheckInInfo(CInt(Val(_fieldValues.Item(1))), reservation.FieldValues)
                End If
                reservation.SetSelectedRow(CInt(Val(_fieldValues.Item(1))))
                reservation.SetInt3(CInt(Val(_fieldValues.Item(89))))
                reservation.SetInt5(CInt(Val(_fieldValues.Item(90))))
                ' Writes keys 4 and 6, joined by a third resource string, into txtFullName before
                ' sending with code 9.
                reservation.txtFullName.Text = _fieldValues.Item(4) & Resources2.StringTable.GetString2(128088) & _fieldValues.Item(6)
                reservation.SendReservationEmail(9, False)
                reservation = Nothing
            End If
            kcmOtherChargesReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128092), ex.Message, "")
        Finally
            loader = Nothing
        End Try
    End Sub

    Private Sub OnRentalChargesReportClick(sender As Object, e As EventArgs) Handles kcmRentalChargesReport.SelectedIndexChanged
        Dim loader As CheckInInfoLoader = Nothing
        Try
            If kcmRentalChargesReport.SelectedIndex = 0 Then
                ' Entries 0 and 1 use only the id and the constant 2 and do not read keys 89 and
                ' 90, though entry 2 still reads them.
                _reportPrinter.QueueRemoteCall(CInt(_fieldValues.Item(1)), 2, True, False)
            ElseIf kcmRentalChargesReport.SelectedIndex = 1 Then
                _reportPrinter.QueueRemoteCall(CInt(_fieldValues.Item(1)), 2, False, False)
            ElseIf kcmRentalChargesReport.SelectedIndex = 2 Then
                loader = New CheckInInfoLoader
                Dim reservation As ReservationForm = My.Forms.ReservationForm
                reservation.FieldValues = New Dictionary(Of Integer, String)
                If Val(_fieldValues.Item(1)) > 0 Then
                    loader.LoadCheckInInfo(CInt(Val(_fieldValues.Item(1))), reservation.FieldValues)
                End If
                reservation.SetSelectedRow(CInt(Val(_fieldValues.Item(1))))
                reservation.SetInt3(CInt(Val(_fieldValues.Item(89))))
                reservation.SetInt5(CInt(Val(_fieldValues.Item(90))))
                reservation.SendReservationEmail(10, False)
                reservation = Nothing
            End If
            kcmRentalChargesReport.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(128096), ex.Message, "")
        Finally
            loader = Nothing
        End Try
    End Sub
End Class
