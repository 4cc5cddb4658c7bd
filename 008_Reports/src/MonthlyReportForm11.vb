' Shows a payment journal Crystal report for a chosen month, year and payment kind, and rebuilds
' it once on load and again each time Show is clicked. btnShow_Click loads the report file, then
' fills its header text, the dataset and the field fonts through three helpers, before binding the
' dataset and showing the document in a viewer docked over the form. subFillDataset runs a stored
' procedure for the base rows. For each row it looks up a date range, clamps it to the chosen
' month and fetches extra amounts, then copies the row into the typed table. The document, dataset
' and controller are form fields shared by these steps and released when the form closes.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine


Public Class MonthlyReportForm11

    ''' <summary>
    ''' Prefix passed to AppState.HandleError by every error handler in the form.
    ''' </summary>
    Private strRoutineName As String = ""
    Private dsReport As ReportDataSet18
    ''' <summary>
    ''' The currently loaded report. It is replaced on each show, so the old one is closed and
    ''' disposed first, either there or when the form closes.
    ''' </summary>
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Created once with the form and reused as the display for every reload; only its ReportSource
    ''' changes.
    ''' </summary>
    Private crvViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Replaced with a new instance on every show; it supplies the lookups of named report objects.
    ''' </summary>
    Private rptController As New ReportController

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes and disposes the last loaded document, which holds the open report file, then drops
    ''' the references to the other shared objects.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dsReport = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        crvViewer = Nothing
        rptController = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Index 0 is "All" and indexes 1 to 12 are the months, so a selected index equals the
            ' month number; subFillDataset relies on this for @Month and for its clamping.
            cboMonth.Items.Add("All")
            For intCount As Integer = 1 To 12
                cboMonth.Items.Add(MonthName(intCount))
            Next
            ' Preselects the reference month, e.g. index 3 for a March reference date.
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            ' Lists every year from the last closed year to the reference year, e.g. 2019, 2020
            ' and 2021; if the reference year is earlier, the list stays empty.
            For intYear As Integer = 0 To Year(AppState.ReferenceDate) - Year(AppState.LastClosedDate)
                cboYear.Items.Add(Year(AppState.LastClosedDate) + intYear)
            Next
            ' The items are Integers, so the match is made on the Integer year.
            cboYear.SelectedItem = Year(AppState.ReferenceDate)

            ' Index 1 (Advance) switches subFillDataset to the advance procedure.
            cboPayment.Items.Add("All")
            cboPayment.Items.Add("Advance")
            cboPayment.SelectedIndex = 0

            ' Builds the report once at load with the defaults just selected.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strRoutineName & "Error:", ex.Message, "")
        End Try

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Dim strReportPath As String = ""
        Dim strSQL As String = ""

        Try

            ' A fresh controller and dataset for each show keep no rows or settings from the
            ' previous run.
            Me.rptController = New ReportController()
            Me.dsReport = New ReportDataSet18()


            strReportPath = AppState.LicenseKey & "\Zaldetia.Business.LORRATEC.arptPaymentJournal.rpt"
            ' Detaches the viewer before closing the old document, so the viewer never points at a
            ' disposed report.
            If Me.rptDocument IsNot Nothing Then
                Me.crvViewer.ReportSource = Nothing
                Me.rptDocument.Close()
                Me.rptDocument.Dispose()
            End If
            Me.rptDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            Me.rptDocument.Load(strReportPath)

            ' Each helper catches its own errors, so a failure in one still lets the later steps
            ' and the binding run.
            Call Me.subNamedReportObjects()
            Call Me.subFillDataset()
            Call Me.subInitializeReportParameters()

            ' Binding comes after subFillDataset so that the document reads the filled
            ' PaymentJournal table.
            Me.rptDocument.SetDataSource(Me.dsReport)
            Me.crvViewer.ReportSource = Me.rptDocument

            With Me.crvViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(Me.crvViewer)

            ' ReportDate joins the two combo texts, e.g. "March_2021".
            If AppSettings.ShowParameters Then
                With Me.rptController
                    .ReportName = "File Name "
                    .ReportDate = cboMonth.Text & "_" & cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = Me.rptDocument
                    .ReplaceToolbarButtons(Me.crvViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strRoutineName & "Error:", ex.Message, "")
        End Try

    End Sub

    Private Sub subNamedReportObjects()

        ' An error on any lookup skips the remaining assignments in this block.
        Try
            With Me.rptController
                .FindTextObject("txtClinicName", Me.rptDocument).Text = AppState.headerText1
                .FindTextObject("txtClinicAddress1", Me.rptDocument).Text = AppState.CurrentUser
                .FindTextObject("txtClinicAddress2", Me.rptDocument).Text = AppState.ContactInfo
                .FindTextObject("txtClinicAddress3", Me.rptDocument).Text = AppState.CurrentModule
                ' Produces the period line, e.g. "Period: March 2021" or "Period: All 2021".
                .FindTextObject("txtDate", Me.rptDocument).Text = "Period: " & cboMonth.SelectedItem & " " & cboYear.SelectedItem
                .FindTextObject("TxtAddress1", Me.rptDocument).Text = AppState.ExportFileName
                .FindTextObject("TxtAddress2", Me.rptDocument).Text = AppState.ExportFileName & " "
                .FindTextObject("TxtAddress3", Me.rptDocument).Text = AppState.ExportFileName & " "
                .FindTextObject("TxtPhoneNo", Me.rptDocument).Text = AppState.AppName
                .FindTextObject("TxtFaxNo", Me.rptDocument).Text = AppState.MessageTokenOne
                .FindTextObject("TxtGovRegNo", Me.rptDocument).Text = AppState.DisabledMessage
                .SetReportFooter(Me.rptDocument, "srptCompany")
                .SetReportDates(Me.rptDocument, "srptSignature", "srptSignature02")

            End With
        Catch ex As Exception
            AppState.HandleError(strRoutineName & "Error:", ex.Message, "")
        End Try

    End Sub

    Private Sub subFillDataset()

        Dim strSQL As String = ""
        Dim cmdDataAdapter As SqlDataAdapter = Nothing
        Dim dtbDataTable As DataTable = Nothing
        Dim cmdCommand As SqlClient.SqlCommand
        Dim dtrDataReader As SqlDataReader = Nothing
        ' Emptied before filling so that repeated calls never stack rows.
        Me.dsReport.PaymentJournal.Clear()

        Try

            ' Picks the stored procedure from the payment kind; any index other than 1 uses the
            ' general journal.
            If cboPayment.SelectedIndex = 1 Then
                strSQL = "sel_rptLORRATECPaymentJournalAdvance"
            Else
                strSQL = "sel_rptLORRATECPaymentJournal"
            End If

            Dim intMonth As Integer
            Dim datStartDate, datEndDate As Date
            dtbDataTable = New DataTable
            cmdDataAdapter = New SqlDataAdapter
            cmdDataAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            cmdDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            With cmdDataAdapter.SelectCommand.Parameters
                .Clear()
                ' Index 0 (All) sends 0, and indexes 1 to 12 send the month number.
                .AddWithValue("@Month", Val(cboMonth.SelectedIndex))
                .AddWithValue("@Year", cboYear.SelectedItem)
            End With
            cmdDataAdapter.Fill(dtbDataTable)


            cmdCommand = New SqlClient.SqlCommand()
            ' Each base row carries a Month value that keys two follow-up queries, and one command
            ' object is reused for both.
            For intRowNo As Integer = 0 To dtbDataTable.Rows.Count - 1

                intMonth = CInt(dtbDataTable.Rows(intRowNo)("Month"))

                strSQL = "sel_rptLORRATECPaymentJournalReportDate " & intMonth & ""
                With cmdCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    dtrDataReader = .ExecuteReader
                End With

                ' If no range comes back, the dates keep the previous row's values, or the default
                ' Date on the first row, because they are declared outside the loop.
                If dtrDataReader.HasRows Then
                    dtrDataReader.Read()
                    datStartDate = CDate(dtrDataReader("ReportFromDate"))
                    datEndDate = CDate(dtrDataReader("ReportToDate"))
                End If
                ' The reader is closed before the next ExecuteReader on the same connection.
                dtrDataReader.Close()

                ' Clamp the period start to the first day of the chosen month, e.g. 2021-02-20
                ' becomes 2021-03-01 when March 2021 is picked. A start already inside the month
                ' is kept. "All" (index 0) keeps the dates as read.
                If cboMonth.SelectedIndex > 0 AndAlso datStartDate.Date < DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex, 1).Date Then
                    datStartDate = DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex, 1).Date
                End If

                ' Clamp the period end to the last day of the chosen month, e.g. 2021-04-10
                ' becomes 2021-03-31 for March 2021. DaysInMonth takes the combo index as the
                ' month, so this runs only for indexes 1 to 12.
                If cboMonth.SelectedIndex > 0 AndAlso datEndDate.Date > DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex, DateTime.DaysInMonth(CInt(cboYear.Text), cboMonth.SelectedIndex)).Date Then
                    datEndDate = DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex, DateTime.DaysInMonth(CInt(cboYear.Text), cboMonth.SelectedIndex)).Date
                End If


                ' Fetches the extra amounts for this month within the clamped range.
                strSQL = "sel_rptLORRATECPaymentJournalDate " & intMonth & ", @ReportFromDate, @ReportToDate"
                With cmdCommand
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    ' The dates are sent as strings formatted by DateFormatting.FormatDate, not as
                    ' Date values.
                    .Parameters.AddWithValue("@ReportFromDate", DateFormatting.FormatDate(CStr(datStartDate), False, True, True))
                    .Parameters.AddWithValue("@ReportToDate", DateFormatting.FormatDate(CStr(datEndDate), False, True, True))
                    dtrDataReader = .ExecuteReader
                End With

                ' Only the first returned row is used; with no rows, the four columns keep the
                ' values from the base query.
                If dtrDataReader.HasRows Then
                    dtrDataReader.Read()
                    dtbDataTable.Rows(intRowNo)("FreezingTube") = dtrDataReader("FreezingTube")
                    dtbDataTable.Rows(intRowNo)("ProcessingDiscRely") = dtrDataReader("ProcessingDiscRely")
                    dtbDataTable.Rows(intRowNo)("FillingMachineRely") = dtrDataReader("FillingMachineRely")
                    dtbDataTable.Rows(intRowNo)("DistriRely") = dtrDataReader("DistriRely")
                End If
                dtrDataReader.Close()

                ' Writes the clamped range back into the base row.
                dtbDataTable.Rows(intRowNo)("ReportFromDate") = datStartDate
                dtbDataTable.Rows(intRowNo)("ReportToDate") = datEndDate

                ' Copies the named columns into a new row of the typed PaymentJournal table, which
                ' becomes the report's data source.
                Dim dtrNewRow As DataRow = Me.dsReport.PaymentJournal.NewRow
                dtrNewRow("Personal") = dtbDataTable.Rows(intRowNo)("Personal")
                dtrNewRow("CPF") = dtbDataTable.Rows(intRowNo)("CPF")
                dtrNewRow("HRLevy") = dtbDataTable.Rows(intRowNo)("HRLevy")
                dtrNewRow("FWL") = dtbDataTable.Rows(intRowNo)("FWL")
                dtrNewRow("ServiceCharges") = dtbDataTable.Rows(intRowNo)("ServiceCharges")
                dtrNewRow("SVC") = dtbDataTable.Rows(intRowNo)("SVC")
                dtrNewRow("Deposit") = dtbDataTable.Rows(intRowNo)("Deposit")
                dtrNewRow("FoodPerDiem") = dtbDataTable.Rows(intRowNo)("FoodPerDiem")
                dtrNewRow("FreezingTube") = dtbDataTable.Rows(intRowNo)("FreezingTube")
                dtrNewRow("ProcessingDiscRely") = dtbDataTable.Rows(intRowNo)("ProcessingDiscRely")

                Me.dsReport.PaymentJournal.Rows.Add(dtrNewRow)

            Next

        Catch exSQL As SqlException
            AppState.HandleError(strRoutineName & "Error:", exSQL.Message, "")
        Catch ex As Exception
            AppState.HandleError(strRoutineName & "Error:", ex.Message, "")
        Finally
            ' Closes a reader left open when an error interrupts the loop.
            If dtrDataReader IsNot Nothing AndAlso Not dtrDataReader.IsClosed Then
                dtrDataReader.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Applies the primary font to the journal amount borders and the secondary font to the
    ''' remaining borders and the subtotal; an error on any lookup skips the rest of the list.
    ''' </summary>
    Private Sub subInitializeReportParameters()

        Try

            Me.rptController.FindFieldObject("border_Personal", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_CPF", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_HRLevy", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_FWL", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_ServiceCharges", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_SVC", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_Deposit", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_FoodPerDiem", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_FreezingTube", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_ProcessingDiscRely", Me.rptDocument).ApplyFont(AppState.PrimaryFont)
            Me.rptController.FindFieldObject("border_FillingMachineRely", Me.rptDocument).ApplyFont(AppState.SecondaryFont)
            Me.rptController.FindFieldObject("Border_DistriRely", Me.rptDocument).ApplyFont(AppState.SecondaryFont)

            Me.rptController.FindFieldObject("Border_S", Me.rptDocument).ApplyFont(AppState.SecondaryFont)
            Me.rptController.FindFieldObject("border_SubTot", Me.rptDocument).ApplyFont(AppState.SecondaryFont)

        Catch ex As Exception
            AppState.HandleError(strRoutineName & "Error:", ex.Message, "")
        End Try

    End Sub

End Class
