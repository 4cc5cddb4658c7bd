''' <summary>
''' Builds a Crystal report of reservations over a chosen date range and adds per-day occupancy and
''' rate figures to each reservation row. Load sets up both date pickers and the viewer, then calls
''' btnShow_Click. btnShow_Click checks the range, creates a fresh ReportDataSet13 and report
''' document, and fills the header and footer text objects. It then runs PopulateDictionaries,
''' LoadDailyStatistics and PopulateReservationsTable in that order, because the reservation rows
''' read iTotalRooms and the three per-day dictionaries by each row's DateIn. FormClosed releases
''' the viewer source and the document. The dataset, document, dictionaries and room total are
''' form-level state that each Show run rebuilds.
''' </summary>
Public Class OccupancyReportForm

#Region "Variables"

    Private ModuleName As String = "Sales Reports Summarized AUD Template"

    ''' <summary>
    ''' A new instance is created on every Show run, so rows from an earlier run never carry over
    ''' into the next report.
    ''' </summary>
    Private dsReport As ReportDataSet13
    ''' <summary>
    ''' Closed and disposed before it is replaced in btnShow_Click and again in FormClosed, so only
    ''' one loaded report file is held at a time.
    ''' </summary>
    Private rptReport As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created with the form but only added to Controls in Load, where it is docked to fill the
    ''' form.
    ''' </summary>
    Private cvReportViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    'Constants
    Private Const sngBookingStatus As String = "Booking"
    Private Const sngReserveStatus As String = "Reserved"
    Private Const sngCheckedInStatus As String = "CheckedIn"
    Private Const sngCheckOutStatus As String = "CheckedOut"

    ''' <summary>
    ''' Set by PopulateDictionaries and copied unchanged into every reservation row's TotalRooms
    ''' column.
    ''' </summary>
    Private iTotalRooms As Integer
    ''' <summary>
    ''' Each dictionary is keyed by the date part only, with one entry per day from the From date up
    ''' to the To date. LoadDailyStatistics recreates them on each call.
    ''' </summary>
    Private dictCountOccupiedRooms As Dictionary(Of Date, Integer)
    Private dictAvgDailyRate As Dictionary(Of Date, Double)
    Private dictRevPar As Dictionary(Of Date, Double)

    ''' <summary>
    ''' Created in Load and used by btnShow_Click to find text objects and set up the viewer
    ''' toolbar.
    ''' </summary>
    Private crcf As ReportController

#End Region

#Region "Form"

    ''' <summary>
    ''' The viewer's source is cleared before the document is closed and disposed, so the viewer no
    ''' longer refers to a document that is being released.
    ''' </summary>
    Private Sub AUDSummarizedSalesReports_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        dsReport = Nothing

        '' Remove Crystal Report's viewer from the Form...
        Me.cvReportViewer.ReportSource = Nothing

        If rptReport IsNot Nothing Then
            rptReport.Close()
            rptReport.Dispose()
        End If
        rptReport = Nothing
        crcf = Nothing

    End Sub

    Private Sub AUDSummarizedSalesReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = AppState.MessageTokenOne & " - Summarized Sales Report"

            crcf = New ReportController()
            ' Both pickers start at AppState.ReferenceDate and use it as MinDate, so neither can
            ' be set to an earlier day. Value is assigned first; it equals MinDate, so the
            ' assignment stays in range.
            With Me.dtpReportDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .MinDate = AppState.ReferenceDate
            End With

            With Me.dtpFromReportDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .MinDate = AppState.ReferenceDate
            End With

            With Me.cvReportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(Me.cvReportViewer)

            ' Reuses the click handler so the report is shown as soon as the form opens. Errors
            ' inside it are handled by its own Catch, not by this one.
            Me.btnShow_Click(sender, e)

        Catch ex As Exception
            ' Errors from the setup steps above are passed to AppState.HandleError with the module
            ' name and no SQL text.
            AppState.HandleError(Me.ModuleName & ": ShowReport", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "PopulateReportsTables"

    '' Populate Reservations table
    Private Sub PopulateReservationsTable()
        ' Holds each row's DateIn so the per-day dictionaries can be looked up by its date part.
        Dim dtRowValue As Date
        Dim drReport As DataRow
        Dim strSQL As String = ""
        Dim strIFFDataset As String = ""
        Dim strIFFDataset1 As String = ""
        Dim strPEOPLE As String = ""
        Dim strIFFDatasetFilterGroupTravelAgent As String = ""
        Dim strGroupTravelAgent As String = ""
        Dim strGroupCorporateClient As String = ""
        Dim strGroupAccountsReceivable As String = ""
        Dim cmReports As SqlClient.SqlCommand = Nothing
        Dim rdReports As SqlClient.SqlDataReader = Nothing
        Try
            ' AppState.ViewIndex chooses the text fragments spliced into the query. Views 0, 3 and
            ' 4 set quoted filter fragments; views 1 and 2, and any other value, keep the initial
            ' values.
            Select Case AppState.ViewIndex
                Case 0, 3, 4
                    strIFFDataset = "'fe'"
                    strIFFDataset1 = "'eo'"
                    strIFFDatasetFilterGroupTravelAgent = "'AGENT_CO'"
                    strGroupTravelAgent = ""
                    strGroupCorporateClient = ""
                    strGroupAccountsReceivable = ""

                Case 1
                    strIFFDataset = ""
                    strIFFDataset1 = ""
                    strIFFDatasetFilterGroupTravelAgent = ""
                    strGroupTravelAgent = ""
                    strGroupCorporateClient = ""
                    strGroupAccountsReceivable = ""

                Case 2
                    strIFFDataset = ""
                    strIFFDataset1 = ""
                    strIFFDatasetFilterGroupTravelAgent = ""
                    strGroupTravelAgent = ""
                    strGroupCorporateClient = ""
                    strGroupAccountsReceivable = ""
            End Select

            '' Reservations SQL
            strSQL = "" & strIFFDataset & "" & strIFFDataset1 & ""
            ' The fragments are concatenated straight into the SQL text. Only the two report dates
            ' are passed as command parameters.
            strSQL &= ""
            strSQL &= "" & strIFFDataset & "" & strIFFDataset1 & ""
            strSQL &= ""
            strSQL &= "" & strIFFDatasetFilterGroupTravelAgent & "" & strGroupTravelAgent & ""
            strSQL &= ""
            strSQL &= "" & strIFFDatasetFilterGroupTravelAgent & "" & strGroupTravelAgent & ""
            strSQL &= ""
            strSQL &= "" & strGroupCorporateClient & "" & strGroupAccountsReceivable & ""
            strSQL &= ""
            strSQL &= "" & strGroupCorporateClient & "" & strGroupAccountsReceivable & ""
            strSQL = "" & strSQL & ""

            '' Reset table
            Me.dsReport.Tables("Reservations").Rows.Clear()

            cmReports = New SqlClient.SqlCommand
            With cmReports
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL

                .Parameters.Clear()

                '' Parameters
                .Parameters.AddWithValue("@FromReportDate", DateFormatting.FormatDate(dtpFromReportDate.Value, False, True, True))
                ' Both dates go through DateFormatting.FormatDate with the same flags, so the From
                ' and To bounds use one format.
                .Parameters.AddWithValue("@ToReportDate", DateFormatting.FormatDate(dtpReportDate.Value, False, True, True))

                rdReports = .ExecuteReader
                ' With no rows, the Reservations table stays empty because it was cleared above.
                If rdReports.HasRows Then
                    While rdReports.Read
                        drReport = Me.dsReport.Tables("Reservations").NewRow
                        drReport("Room") = rdReports("Rooms")
                        drReport("Site") = rdReports("Site")
                        drReport("Class") = rdReports("Class")
                        drReport("Executive") = rdReports("Exec")
                        drReport("Agent") = rdReports("Agent")

                        ' Joins the non-blank people columns with " + ". For example,
                        ' PeopleOnBooking "2", blank PeopleOnRA and DefaultGuests "1" give "2 +
                        ' 1". When DefaultGuestsSubAdditional follows earlier text, "New" is
                        ' placed before its value, giving "2 + 1 + New3". If it is the first
                        ' non-blank column, it is used as it is.
                        strPEOPLE = ""
                        If Len(Trim(rdReports("PeopleOnBooking"))) <> 0 Then strPEOPLE = rdReports("PeopleOnBooking")
                        If Len(Trim(rdReports("PeopleOnRA"))) <> 0 Then strPEOPLE = IIf(Len(strPEOPLE) > 0, CStr(strPEOPLE & " + ") + rdReports("PeopleOnRA"), rdReports("PeopleOnRA"))
                        If Len(Trim(rdReports("DefaultGuests"))) <> 0 Then strPEOPLE = IIf(Len(strPEOPLE) > 0, CStr(strPEOPLE & " + ") + rdReports("DefaultGuests"), rdReports("DefaultGuests"))
                        If Len(Trim(rdReports("DefaultGuestsSub"))) <> 0 Then strPEOPLE = IIf(Len(strPEOPLE) > 0, CStr(strPEOPLE & " + ") + rdReports("DefaultGuestsSub"), rdReports("DefaultGuestsSub"))
                        If Len(Trim(rdReports(""))) <> 0 Then strPEOPLE = IIf(Len(strPEOPLE) > 0, CStr(strPEOPLE & " + ") + rdReports(""), rdReports(""))
                        If Len(Trim(rdReports("DefaultGuestsSubAdditional"))) <> 0 Then strPEOPLE = IIf(Len(strPEOPLE) > 0, (CStr(strPEOPLE & " + ") & "New") + rdReports("DefaultGuestsSubAdditional"), rdReports("DefaultGuestsSubAdditional"))
                        drReport("PeopleOnBooking") = strPEOPLE

                        drReport("NationalityId") = rdReports("NationalityId")
                        drReport("") = rdReports("")
                        ' Val turns non-numeric text into 0 before the value is formatted with
                        ' AppState.AmountFormat.
                        drReport("") = Format(Val(rdReports("")), AppState.AmountFormat)
                        drReport("") = rdReports("")
                        drReport("") = rdReports("")
                        ' The date part is used for the lookups because the dictionary keys were
                        ' added as dates without time. A DateIn with no matching key raises
                        ' KeyNotFoundException, which reaches the general Catch and stops filling
                        ' further rows.
                        dtRowValue = rdReports("DateIn")
                        drReport("CountOccupiedRoom") = dictCountOccupiedRooms.Item(dtRowValue.Date)
                        drReport("AvgDailyRate") = dictAvgDailyRate.Item(dtRowValue.Date)
                        drReport("RevPar") = dictRevPar.Item(dtRowValue.Date)
                        drReport("TotalRooms") = iTotalRooms
                        drReport("ReferenceNumber") = rdReports("ReservationId")
                        ' Stored as a plain number from Val, not as formatted text, so the report
                        ' can total it.
                        drReport("Amount") = Val(rdReports("Price"))

                        Me.dsReport.Tables("Reservations").Rows.Add(drReport)
                    End While

                End If
            End With
        Catch ex1 As SqlClient.SqlException
            ' For SQL errors, the log gets the full SQL text and both picker values, so the
            ' failing query can be reproduced.
            Dim strMessage As String = ModuleName & ": PopulateReservationsTable"
            Dim strError As String = ex1.Message
            Dim strSQLs As String = strSQL & vbCrLf &
                "@FromReportDate=" & dtpFromReportDate.Value & vbCrLf &
                "@ToReportDate=" & dtpReportDate.Value

            AppState.HandleError(strMessage, strError, strSQLs)

        Catch ex As Exception
            AppState.HandleError(Me.ModuleName & ": PopulateReservationsTable", ex.Message, "")
        Finally
            ' Closes the reader if it is still open. An open reader blocks other commands on the
            ' same connection unless multiple active result sets are enabled.
            If rdReports IsNot Nothing Then
                If Not rdReports.IsClosed Then
                    rdReports.Close()
                End If
                rdReports = Nothing
            End If

            ' Clears the command's parameters and drops the reference; the connection itself stays
            ' with AppState.
            If cmReports IsNot Nothing Then
                cmReports.Parameters.Clear()
                cmReports = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "Toolbar"

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim strLocalReportName As String = ""
        Try
            ' A From date after the To date shows a message and exits. The report already in the
            ' viewer stays on screen.
            If dtpFromReportDate.Value > dtpReportDate.Value Then
                zaldetiaMsgBox.Show("Report date must be today's date or a date after today's date.", AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Me.dsReport = New ReportDataSet13

            ' The report file path is built with AppState.LicenseKey as its leading folder.
            strLocalReportName = AppState.LicenseKey & "\Reports\English\Summarized Sales Report.rpt"

            ' The previous document is detached from the viewer before it is closed and disposed,
            ' then a new one is loaded. If the file is missing, Load throws and the Catch below
            ' handles it.
            If Me.rptReport IsNot Nothing Then
                Me.cvReportViewer.ReportSource = Nothing
                Me.rptReport.Close()
                Me.rptReport.Dispose()
            End If
            Me.rptReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Me.rptReport.Load(strLocalReportName)

            '----------------------------------------
            'Text Object
            crcf.FindTextObject("CrystalReportFieldHotelName", Me.rptReport).Text = AppState.headerText1
            ' Header text objects are found by name through crcf.FindTextObject and their text is
            ' overwritten with AppState values.
            crcf.FindTextObject("CrystalReportFieldParentCompanyName", Me.rptReport).Text = AppState.CurrentUser
            crcf.FindTextObject("CrystalReportFieldEstablishmentName", Me.rptReport).Text = AppState.ContactInfo
            crcf.FindTextObject("CrystalReportFieldEstablishmentNameTwo", Me.rptReport).Text = AppState.CurrentModule
            ' The title shows both picker dates formatted with AppState.dateFormat.
            crcf.FindTextObject("CrystalReportFieldOnDate", Me.rptReport).Text = AppState.MessageTokenOne & "Sales Report (" & Format(dtpFromReportDate.Value, AppState.dateFormat) & " To " & Format(dtpReportDate.Value, AppState.dateFormat)

            'Date
            crcf.FindTextObject("CrystalReportFieldCurrentDate", Me.rptReport).Text = AppState.DisabledMessage
            crcf.FindTextObject("CrystalReportFieldCurrentTime", Me.rptReport).Text = AppState.AppName

            'Set the Footer
            crcf.FindTextObject("CrystalReportFieldReportPrintedBy", Me.rptReport).Text = "Sales Report".Replace("Establishment Name", AppState.MessageTokenOne)
            crcf.FindTextObject("", Me.rptReport).Text = "" & AppState.AppName & ""
            crcf.FindTextObject("", Me.rptReport).Text = "" & AppState.AppName & ""

            ' Reads the object's current text, substitutes AppState.MessageTokenOne for a token
            ' and writes the result back.
            crcf.FindTextObject("", Me.rptReport).Text = crcf.FindTextObject("", Me.rptReport).Text.ToString.Replace("", AppState.MessageTokenOne)
            crcf.FindTextObject("", Me.rptReport).Text = crcf.FindTextObject("", Me.rptReport).Text.ToString.Replace("", AppState.MessageTokenOne)

            crcf.SetReportFooter(Me.rptReport, "")

            '' Set the Time Basis
            crcf.SetReportDates(Me.rptReport, "CrystalReportFieldTimeBasis", "07:00")

            '---------------------------------------------
            'prepare the datasets
            Call PopulateDictionaries()
            ' PopulateDictionaries and LoadDailyStatistics must run before
            ' PopulateReservationsTable, because each reservation row reads iTotalRooms and the
            ' per-day dictionaries.
            Call LoadDailyStatistics(dtpFromReportDate.Value, dtpReportDate.Value)

            '' Then the Reservations
            Call PopulateReservationsTable()

            '' Set the Dataset as source
            Me.rptReport.SetDataSource(Me.dsReport)

            '' Set the Crystal Reports viewer's source
            Me.cvReportViewer.ReportSource = rptReport

            ' When AppSettings.ShowParameters is set, crcf receives the report name, the formatted
            ' From date, kind 7 and the document, then replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then

                With crcf
                    .ReportName = AppState.MessageTokenOne & " Partial Report"
                    .ReportDate = DateFormatting.FormatDate(dtpFromReportDate.Value, False, True, True)
                    .ReportKind = 7
                    .ReportDocument = Me.rptReport
                    .ReplaceToolbarButtons(Me.cvReportViewer)
                End With

            End If

        Catch ex As Exception
            ' Any error in building, loading or binding the report ends here and is passed to
            ' AppState.HandleError.
            AppState.HandleError(Me.ModuleName & ": ShowReport", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Populate Data"

    ''' <summary>
    ''' Sets iTotalRooms by converting the query result with CInt. A non-numeric result throws, and
    ''' with no Try here the error goes to btnShow_Click's handler.
    ''' </summary>
    Private Sub PopulateDictionaries()

        Dim strSQL As String = ""

        strSQL = ""
        iTotalRooms = CInt(DatabaseModule.QueryString(strSQL))

    End Sub

    ''' <summary>
    ''' Loops day by day from fromReportDate while the running value is not later than toReportDate.
    ''' Each day runs three queries: an occupied-room count, a sum stored in dictRevPar, and a rate
    ''' total divided by stays. Each day's date part is used as the key. For example, a From of
    ''' 10:00 and a To of 09:00 two days later gives two days, because the third step would be
    ''' 10:00, which is later than 09:00.
    ''' </summary>
    Public Sub LoadDailyStatistics(fromReportDate As DateTime, toReportDate As DateTime)
        Try
            Dim dictSearchCriterias As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim tmpDateBasis As Date
            Dim strSQL As String
            Dim iCountOccupiedRooms As Integer
            Dim dbPerDayRevPar As Double
            Dim dbPerDayTotalAdr As Double
            Dim iPerDayTotalNoOfStays As Integer

            ' Fresh dictionaries mean Add cannot meet keys left from an earlier call. Within one
            ' call, each date is added once because the loop moves one day at a time.
            dictCountOccupiedRooms = New Dictionary(Of Date, Integer)
            dictAvgDailyRate = New Dictionary(Of Date, Double)
            dictRevPar = New Dictionary(Of Date, Double)

            tmpDateBasis = fromReportDate
            While tmpDateBasis <= toReportDate

                strSQL = "" & 2 & "" & 3 & ""

                ' The criteria dictionary is reused, so it is cleared before this day's date is
                ' added. CInt converts the scalar result into the day's occupied-room count.
                dictSearchCriterias.Clear()
                dictSearchCriterias.Add("", DateFormatting.FormatDate(tmpDateBasis, False, True, True))
                iCountOccupiedRooms = CInt(DatabaseModule.ExecuteScalarString(strSQL, dictSearchCriterias))
                dictCountOccupiedRooms.Add(tmpDateBasis.Date, iCountOccupiedRooms)

                ' The shared AppState.CurrentCommand is reused for every query. Its parameters are
                ' cleared before this day's values are added. The reader in AppState.ActiveReader
                ' is closed before the next command runs on the same connection.
                With AppState.CurrentCommand
                    dbPerDayRevPar = 0
                    strSQL = ""
                    strSQL &= ""
                    strSQL &= ""
                    strSQL &= ""
                    strSQL &= ""
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue("", DateFormatting.FormatDate(tmpDateBasis, False, True, True))
                    .Parameters.AddWithValue("", DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    AppState.ActiveReader = .ExecuteReader
                    If AppState.ActiveReader.HasRows Then
                        While AppState.ActiveReader.Read
                            ' Adds up every returned row. Val treats non-numeric text as 0.
                            dbPerDayRevPar += Val(AppState.ActiveReader(""))
                        End While
                    End If
                    AppState.ActiveReader.Close()
                    ' Added even when there are no rows, so every day in the range gets a value, 0
                    ' when nothing matched.
                    dictRevPar.Add(tmpDateBasis.Date, dbPerDayRevPar)
                End With

                With AppState.CurrentCommand
                    dbPerDayTotalAdr = 0
                    iPerDayTotalNoOfStays = 0
                    strSQL = ""
                    strSQL &= ""
                    strSQL &= ""
                    strSQL &= ""
                    strSQL &= ""
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue("", DateFormatting.FormatDate(tmpDateBasis, False, True, True))
                    AppState.ActiveReader = .ExecuteReader
                    If AppState.ActiveReader.HasRows Then
                        While AppState.ActiveReader.Read
                            dbPerDayTotalAdr += Val(AppState.ActiveReader(""))
                            iPerDayTotalNoOfStays += Val(AppState.ActiveReader(""))
                        End While
                        ' Divides the rate total by the number of stays. For example, rows of 100
                        ' and 200 with 1 and 2 stays give 300 / 3 = 100. When the stay count is 0,
                        ' the undivided total is kept.
                        If iPerDayTotalNoOfStays > 0 Then
                            dbPerDayTotalAdr /= iPerDayTotalNoOfStays
                        End If
                    End If
                    AppState.ActiveReader.Close()
                    dictAvgDailyRate.Add(tmpDateBasis.Date, dbPerDayTotalAdr)
                End With

                ' Moves to the next day. The loop ends once the date passes toReportDate.
                tmpDateBasis = tmpDateBasis.AddDays(1)
                dbPerDayRevPar = 0
                dbPerDayTotalAdr = 0
                iPerDayTotalNoOfStays = 0
            End While

        Catch ex As Exception
            ' If an error stops the loop, the dictionaries keep only the days already added, so
            ' later lookups for the remaining days find no key.
            AppState.HandleError(ModuleName & ": PopulateSummarizedData", ex.Message, "")

        Finally
            ' Runs whether the loop finished or failed. It clears the shared command's parameters
            ' and closes the shared reader so the connection is free for the next query.
            AppState.CurrentCommand.Parameters.Clear()
            AppState.ActiveReader.Close()
        End Try
    End Sub

#End Region

End Class
