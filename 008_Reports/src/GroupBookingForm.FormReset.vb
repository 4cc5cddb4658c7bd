' Resets the group booking form to its starting state: fresh report template key, blank group-name
' slots, default stay dates, empty name fields, view counts and colour legend. Any exception stops
' the remaining steps and is passed to AppState.HandleError.
Imports ZALDETIA.Libraries.Libs.GeneralLibs
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ZALDETIA.Libraries.Libs.ReportLibs
Imports System.Drawing.Printing
Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub ResetForm()
        Try
            _reportTemplate = Guid.NewGuid.ToString()
            ' Clearing first means the loop below rebuilds keys 0 to 217, 218 blank entries, from
            ' empty each time.
            _groupNames.Clear()
            For i = 0 To 217
                _groupNames.Add(i, "")
            Next

            With dtpInDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.LastBusinessDate
            End With
            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Check-out defaults to one night after check-in, so a business day N gives N+1.
                .Value = AppState.LastBusinessDate.AddDays(1)
            End With
            txtGroupName.Text = ""
            txtFirstName.Text = ""
            txtLastName.Text = ""

            ' Runs the button's Click handler after the fields above are reset.
            btnOpenGroup.PerformClick()

            ' Each of the first four characters of ViewFilter becomes one count; Val gives 0 for a
            ' missing or non-digit character, so "12" yields 1, 2, 0, 0.
            _counts(0) = Val(Mid$(AppState.ViewFilter, 1, 1))
            _counts(1) = Val(Mid$(AppState.ViewFilter, 2, 1))
            _counts(2) = Val(Mid$(AppState.ViewFilter, 3, 1))
            _counts(3) = Val(Mid$(AppState.ViewFilter, 4, 1))


            ' The confirmed colour is taken from TapeChartForm so both forms match; reading
            ' My.Forms.TapeChartForm creates that form's default instance if none exists.
            lblConfirmColor.BackColor = My.Forms.TapeChartForm.lblReserved.LinkColor
            lblConfirm.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
            lblUnconfirmColor.BackColor = Color.Red
            lblUnConfirm.ForeColor = Color.Red
            lblNoShowColor.BackColor = Color.Black
            lblNoShow.ForeColor = Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(153656), ex.Message, "")
        End Try
    End Sub

End Class
