' Opens a shift. On load the form fills in the reference date, the current date, the start and
' current times, a zero opening balance, the currency symbol and the shift heading. When the
' SHIFT_SUMMARY_ENABLE query returns rows, it also shows the shift time recorded for the month,
' the week, yesterday and today. Load creates the AuditLogger that the Start button later uses to
' record the times and the opening balance before closing the form. Time values pass through
' AppState.ApplyTimeOffset only when AppSettings.ShowParameters is set.
Imports System.Globalization

Public Class ShiftStartForm

#Region " Local Declarations "

    Private formName As String = "ShiftStartForm."

    ''' <summary>
    ''' Created in Me_FormLoad and used by btnStart_Click, so Load has to run before Start.
    ''' FormClosed sets it back to Nothing.
    ''' </summary>
    Private frmNewShift As AuditLogger

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Runs four scalar queries that share one base SELECT, which sums sh_after - sh_before per
    ''' module, and adds a different date filter to each. Each result is read as a number of seconds
    ''' and shown as hours, minutes and seconds. Any exception jumps to Catch, so the boxes after
    ''' the failing query keep their previous text.
    ''' </summary>
    Private Sub CalculateShiftSummary()
        Dim parameters As Dictionary(Of String, String)
        Dim strSQL As String = ""
        Dim CurrentStartDate As String = ""
        Dim shiftTimeSum As String = ""
        Try
            parameters = New Dictionary(Of String, String)()
            CurrentStartDate = "select sum(sh_after - sh_before) from shift " _
                        & "where dateshift = '" + CStr(AppState.ClientModuleId) + "'"
            ' The month filter compares month and year separately. For example, a ReferenceDate in
            ' month 3 binds THIS_MONTH to "3" and THIS_YEAR to its four-digit year.
            strSQL = CurrentStartDate + " and ( month(dateshift) = @THIS_MONTH and " & _
                        " year(dateshift) = @THIS_YEAR)"

            parameters.Add("THIS_MONTH", CStr(AppState.ReferenceDate.Month))
            parameters.Add("THIS_YEAR", CStr(AppState.ReferenceDate.Year))
            parameters.Add("SUMMARYFROMDATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            parameters.Add("SUMMARYTODATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))


            shiftTimeSum = DatabaseModule.ExecuteScalarString(strSQL, parameters)
            ' Worked example: 97385 seconds gives 1 day, 3 hours, 3 minutes and 5 seconds, and
            ' Days*24+Hours folds the days into hours, so the text is "27h 3m 5".
            Dim mSpan As New TimeSpan(0, 0, CInt(shiftTimeSum))
            txtMonth.Text = CStr((mSpan.Days * 24) + mSpan.Hours) + "h " + CStr(mSpan.Minutes) + "m " + CStr(mSpan.Seconds)

            'calculate week till date
            shiftTimeSum = ""
            strSQL = CurrentStartDate + " and (dateshift >= @SUMMARYFROMDATE)"

            ' Clear is needed because Dictionary.Add throws on a duplicate key, and
            ' SUMMARYFROMDATE was already added for the month query.
            parameters.Clear()
            ' Subtracting DayOfWeek (Sunday = 0) steps back to the week's Sunday. A Wednesday (3)
            ' minus 3 days gives that Sunday, and the filter counts every shift on or after it.
            parameters.Add("SUMMARYFROMDATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(-(AppState.ReferenceDate.DayOfWeek))), False, True, True))
            parameters.Add("SUMMARYTODATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))


            shiftTimeSum = DatabaseModule.ExecuteScalarString(strSQL, parameters)

            mSpan = New TimeSpan(0, 0, CInt(shiftTimeSum))
            txtWeek.Text = CStr((mSpan.Days * 24) + mSpan.Hours) + "h " + CStr(mSpan.Minutes) + "m " + CStr(mSpan.Seconds)

            'calculate yesterday
            shiftTimeSum = ""
            strSQL = CurrentStartDate + " and (dateshift = @SUMMARYFROMDATE)"

            parameters.Clear()
            ' Yesterday is ReferenceDate minus one day, matched by equality, so only that single
            ' date counts.
            parameters.Add("SUMMARYFROMDATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate.AddDays(-1)), False, True, True))
            shiftTimeSum = DatabaseModule.ExecuteScalarString(strSQL, parameters)

            mSpan = New TimeSpan(0, 0, CInt(shiftTimeSum))
            txtYesterday.Text = CStr((mSpan.Days * 24) + mSpan.Hours) + "h " + CStr(mSpan.Minutes) + "m " + CStr(mSpan.Seconds)

            'calculate today
            shiftTimeSum = ""
            strSQL = CurrentStartDate + " and (dateshift = @SUMMARYFROMDATE)"

            parameters.Clear()
            ' Today uses ReferenceDate itself, not the system clock.
            parameters.Add("SUMMARYFROMDATE", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            shiftTimeSum = DatabaseModule.ExecuteScalarString(strSQL, parameters)

            mSpan = New TimeSpan(0, 0, CInt(shiftTimeSum))
            txtToday.Text = CStr((mSpan.Days * 24) + mSpan.Hours) + "h " + CStr(mSpan.Minutes) + "m " + CStr(mSpan.Seconds)
        Catch ex As Exception
            AppState.HandleError(formName & "CalculateShiftSummary", ex.Message, "")
            parameters = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Fills the display fields. The start date comes from AppState.ReferenceDate while the current
    ''' date comes from the system clock, so the two can differ.
    ''' </summary>
    Private Sub LoadCurrentDate()
        Dim errorLocation As String = ""
        Try
            txtStartDateTime.Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(AppState.ReferenceDate.DayOfWeek).ToString & ", " & _
                                    Format$(AppState.ReferenceDate, AppState.dateFormat)
            txtCurrentDateTime.Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(Now.DayOfWeek).ToString & ", " & _
                                    Format$(Now.Date, AppState.dateFormat)
            If AppSettings.ShowParameters Then
                ' Both time boxes are formatted from one offset-adjusted reading, so they always
                ' show the same time. The else branch reads Now twice.
                Dim tmpDateTime As DateTime = DateTime.Now
                tmpDateTime = AppState.ApplyTimeOffset(tmpDateTime)
                txtStartTime.Text = Format$(tmpDateTime, "h:mm tt")
                txtCurrentTime.Text = Format$(tmpDateTime, "h:mm tt")
            Else
                txtStartTime.Text = Format$(Now(), "h:mm tt")
                txtCurrentTime.Text = Format$(Now(), "h:mm tt")
            End If
            ' The balance starts at zero, formatted with AppState.AmountFormat, the same format
            ' applied on LostFocus.
            txtOpeningBalance.Text = Format$(0, AppState.AmountFormat)

            'Currency symbol
            btnCurrency.Text = DatabaseModule.QueryString("CurrencySymbolDefaultText")
            'Shift X
            hdrShift.Values.Heading = MessageCatalog.GetLanguage(846, "ShiftStartForm") _
                                      & DatabaseModule.QueryString("ShiftDefaultText" & CStr(AppState.ClientModuleId))

            ' calculate shift summary
            If DatabaseModule.QueryHasRows("SHIFT_SUMMARY_ENABLE") Then
                CalculateShiftSummary()
            End If

            'Set current Month and Current Week text
            lblCurrentMonth.Text = MessageCatalog.GetLanguage(1197, "ShiftStartForm") & MonthName(Month(AppState.ReferenceDate)).ToString() & ")"
            ' The week label starts at the same Sunday computed in CalculateShiftSummary, so the
            ' label and the total begin on the same day.
            lblCurrentWeek.Text = MessageCatalog.GetLanguage(1198, "ShiftStartForm") & Format$(AppState.ReferenceDate.AddDays(-(AppState.ReferenceDate.DayOfWeek)), AppState.dateFormat) _
                                  & MessageCatalog.GetLanguage(1199, "ShiftStartForm") & Format$(AppState.ReferenceDate, AppState.dateFormat) & ")"
            lblYesterday.Text = MessageCatalog.GetLanguage(1200, "ShiftStartForm") & Format$(AppState.ReferenceDate.AddDays(-1), AppState.dateFormat) _
                                  & ")"
            lblToday.Text = MessageCatalog.GetLanguage(1201, "ShiftStartForm") & Format$(AppState.ReferenceDate, AppState.dateFormat) _
                                  & ")"
        Catch ex As Exception
            AppState.HandleError(formName & "LoadCurrentDate", ex.Message, "")
        End Try

    End Sub

#End Region

#Region " Events Handled by This Form "

    Private Sub Me_OnActived(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    Private Sub Me_OnFormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmNewShift = Nothing
    End Sub

    Private Sub Me_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Borrows the icon from the TapeChartForm default instance so both forms show the same
            ' icon.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            frmNewShift = New AuditLogger

            LoadCurrentDate()

            ' Selecting the text lets the user type over the formatted zero without clearing it
            ' first.
            Me.txtOpeningBalance.Focus()
            Me.txtOpeningBalance.SelectAll()
        Catch ex As Exception
            AppState.HandleError(formName & "Me_FormLoad", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' End runs after Close and terminates the whole application, not just this form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
        End
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            If AppSettings.ShowParameters Then
                ' Joins the ReferenceDate string with the current time in ShortTimePattern and
                ' converts the result back to a DateTime. The conversion depends on the current
                ' culture reading that joined text. The current value uses today's date instead.
                Dim startDateTime As DateTime = CType((CStr(AppState.ReferenceDate) + " " + Format$(Now(), AppState.ShortTimePattern)), DateTime)
                startDateTime = AppState.ApplyTimeOffset(startDateTime)
                Dim currentDateTime As DateTime = CType((CStr(Now().Date) + " " + Format$(Now(), AppState.ShortTimePattern)), DateTime)
                currentDateTime = AppState.ApplyTimeOffset(currentDateTime)
                ' Val reads the leading number in the text, so "12.50" gives 12.5.
                frmNewShift.InsertAuditRecord(startDateTime, Format$(startDateTime, AppState.TimeDisplayFormat), Val(txtOpeningBalance.Text), currentDateTime, _
                                       Format$(currentDateTime, AppState.TimeDisplayFormat))
            Else
                ' Without ShowParameters, no offset is applied. The dates are ReferenceDate and
                ' today's date, and both times are the clock formatted as "h:mm tt".
                frmNewShift.InsertAuditRecord(AppState.ReferenceDate, Format$(Now(), "h:mm tt"), Val(txtOpeningBalance.Text), Now().Date, Format$(Now(), "h:mm tt"))
            End If
            ' Closing only happens after the audit insert, so an exception in the insert leaves
            ' the form open.
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(formName & "btnStart", ex.Message, "")
        End Try
    End Sub

    Private Sub txtOpeningBalance_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
           Handles txtOpeningBalance.KeyPress
        ' The helper's return value becomes e.Handled, so a True result suppresses the key.
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtOpeningBalance, True, True, False)

    End Sub

    Private Sub txtOpeningBalance_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
           Handles txtOpeningBalance.LostFocus
        ' Reformats whatever was typed with the same AmountFormat used for the initial zero, so
        ' the box always shows a consistently formatted amount after editing.
        txtOpeningBalance.Text = Format$(Val(txtOpeningBalance.Text), AppState.AmountFormat)
    End Sub

#End Region

End Class
