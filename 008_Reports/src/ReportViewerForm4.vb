' Builds and shows a Crystal Reports trip statement for one task, assignment or power unit,
' choosing by the first positive ID in that order. ShowReport stores the IDs and output flags,
' then opens the form modally. The Load handler loads the report file and has setReportProperties
' fill a FolioDataSet through a fixed sequence of loaders. It then binds the data and exports it,
' prints it or shows it in a viewer. The loaders share form fields, such as percent rows, item,
' payment and fuel tables, commission values and running totals, so later steps depend on earlier
' ones. FormClosed releases the report objects.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Reports.ResourceStrings.StringTable

Public Class ReportViewerForm4

    ''' <summary>
    ''' Prefixed to every error-location text passed to AppState.HandleError, so each message names
    ''' this form before the step that failed.
    ''' </summary>
    Private mstrClassName As String = GetString(327604)

    ''' <summary>
    ''' The three IDs select the report's subject. Most branches test task first, then assignment,
    ''' then power unit, so a positive task ID wins over the others. Some branches fall through to
    ''' the power unit with a plain Else, even when its ID is zero.
    ''' </summary>
    Private mintTaskID As Integer
    Private mintAssignmentID As Integer
    Private mintPowerUnitID As Integer

    ''' <summary>
    ''' Created and loaded in the Load handler, edited by every loader, and closed and disposed in
    ''' FormClosed. The preview viewer uses the same instance as its ReportSource.
    ''' </summary>
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Added to the form's controls only in the preview path. In the export and print paths it is
    ''' created but never shown.
    ''' </summary>
    Private crvViewer As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Every loader writes into this data set before the Load handler binds it with SetDataSource.
    ''' Rows added after that call would not reach the report.
    ''' </summary>
    Private dsReport As FolioDataSet
    ''' <summary>
    ''' Filled by SetTripFluidsReq and read row by row by PopulateTransactionRows. SetTripFluidsReq
    ''' must run first.
    ''' </summary>
    Private dtTripPayments As DataTable
    ''' <summary>
    ''' Filled by SetTripNotes and read by both SetRequestedItems and PopulateTransactionRows, so
    ''' SetTripNotes must run before both.
    ''' </summary>
    Private dtTripItems As DataTable
    ''' <summary>
    ''' One row per period, filled by SetTripPercentage and read by SetTripExpenses and
    ''' PopulateTransactionRows. Each of them loops over it, so an empty table leaves those sections
    ''' without period rows.
    ''' </summary>
    Private dtPercent As DataTable
    ''' <summary>
    ''' Computed in PopulateTransactionRows from the percent amounts and the commission percent, and
    ''' possibly replaced by SetTripExpensesfuel. setReportProperties shows a pair of report objects
    ''' only when the final value is above zero.
    ''' </summary>
    Private dblTripTotalPercent As Double
    Private mblnSuccess As Boolean
    Private mblnDirectPrint As Boolean
    Private objReport As ReportController
    ''' <summary>
    ''' Set in SetTripPercentage from the chosen ID. SetTripExpenses and SetRequestedItems place it
    ''' between fixed query fragments, so SetTripPercentage must run before them.
    ''' </summary>
    Private mstrTripFilter As String
    ''' <summary>
    ''' Summed from prepaid rows in SetTripExpensesDisplay. SetExpenseDataset subtracts it from
    ''' mdblPrepaidPercent to get the prepaid header amount.
    ''' </summary>
    Private mdblPrepaidTotal As Double = 0
    Private mdblOutstandingTotal As Double
    Private mdblPrepaidPercent As Double
    Private mdblOutstandingPercent As Double
    ''' <summary>
    ''' Starts True. SetTripExpenses sets it to False as soon as any percent row has its flag column
    ''' True. While it is True, the expense sections show AppState.PlaceholderText instead of
    ''' amounts.
    ''' </summary>
    Private mblnNoPercent As Boolean = True
    ''' <summary>
    ''' Accumulates payment rows whose type column equals 1. Those rows go here instead of into the
    ''' paid total, and the figure is printed on its own.
    ''' </summary>
    Private mdblAdjustmentTotal As Double = 0
    ''' <summary>
    ''' The command and reader used only for the first query in SetCreditCardInfo. The reader is
    ''' closed there before the next command runs on the same connection.
    ''' </summary>
    Private mcmdCreditCard As System.Data.SqlClient.SqlCommand
    Private mdrCreditCard As System.Data.SqlClient.SqlDataReader
    ''' <summary>
    ''' The single DetailTable row created in SetCreditCardInfo. Later code reaches it as
    ''' DetailTable.Rows(0), including PopulateTransactionRows and the Load handler.
    ''' </summary>
    Private mdrDetail As DataRow
    ''' <summary>
    ''' Read from the first credit-card query row. When mblnFixedCommission is False,
    ''' SetTripExpensesfuel may recompute it from dblTripTotalPercent.
    ''' </summary>
    Private mdblCommissionPercent As Double
    ''' <summary>
    ''' Set by SetRequestedItems when any item row's column matches a fixed value. When set,
    ''' SetExpenseReportItem stops adding the extra line after each placeholder item.
    ''' </summary>
    Private mblnSkipExtraRow As Boolean = False
    ''' <summary>
    ''' Becomes True when an expense line has a zero amount or a period gets a default line.
    ''' SetTripExpensesDisplay uses it to choose the text of the blank top row.
    ''' </summary>
    Private mblnZeroAmount As Boolean = False
    ''' <summary>
    ''' Sum over flagged percent rows of the difference between two columns, rounded per row.
    ''' SetExpenseDataset nudges the last expense amount so the column total matches this value.
    ''' </summary>
    Private mdblPercentDiff As Double = 0
    ''' <summary>
    ''' Read from the credit-card query. When True, SetTripExpensesfuel derives dblTripTotalPercent
    ''' from the commission percent instead of the reverse.
    ''' </summary>
    Private mblnFixedCommission As Boolean = False
    ''' <summary>
    ''' Written to the detail row and subtracted in the grand total computed in
    ''' PopulateTransactionRows.
    ''' </summary>
    Private mdblCreditCardExpense As Double
    ''' <summary>
    ''' Overwritten by ShowReport, whose own default is 1. It is passed to PrintToPrinter as the
    ''' copy count.
    ''' </summary>
    Private mintCopies As Integer = 0
    ''' <summary>
    ''' Loaded only when a task ID is positive. Otherwise it stays Nothing, and
    ''' PopulateTransactionRows and SetExpenseReportItem check for that before using it.
    ''' </summary>
    Private dtFuelItems As DataTable
    ''' <summary>
    ''' Set from a database flag in SetTripPercentage for tasks. When True, period text includes
    ''' times and payment-ID lookups are skipped.
    ''' </summary>
    Private mblnUseStops As Boolean = False
    ''' <summary>
    ''' Filled only for assignments, from ReportController.LoadRecordStatus.
    ''' </summary>
    Private mintRecordStatus As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    '-------------------------------------
    ' Show report based on task id, assignment id or power unit id
    '-------------------------------------
    Public Sub ShowReport(ByVal lngTaskID As Integer, ByVal intAssignmentID As Integer, ByVal lngPowerUnitID As Integer, ByVal success As Boolean, _
        Optional ByVal boolDirectPrint As Boolean = False, Optional ByVal intCopies As Integer = 1)

        Try
            ' The fields must be set before ShowDialog, because the Load handler raised inside it
            ' reads them to build the report.
            mintTaskID = lngTaskID
            mblnSuccess = success
            mintAssignmentID = intAssignmentID
            mintPowerUnitID = lngPowerUnitID
            mblnDirectPrint = boolDirectPrint
            mintCopies = intCopies

            ' Modal call. Load runs all report building, and control returns here only after the
            ' form closes, including the early Close calls in the print and export paths.
            ShowDialog()

        Catch ex As Exception
            ' Failures from the dialog are reported through AppState.HandleError and not rethrown,
            ' so the caller gets no sign that the report failed.
            AppState.HandleError(mstrClassName & GetString(327616), ex.Message, "")
        End Try

    End Sub

    Private Sub frmOFRPT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dsReport = Nothing
        ' The viewer's ReportSource is cleared before the document is closed and disposed, so the
        ' viewer no longer points at a released document.
        crvViewer.ReportSource = Nothing
        ' rptDocument is Nothing when Load failed before creating it, so Close and Dispose run
        ' only for a document that exists.
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        objReport = Nothing
    End Sub

    Private Sub frmOFRPT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim rptFullName As String

        Try
            ' The window icon is copied from the existing TapeChartForm instance.
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            objReport = New ReportController
            ' The report file path is AppState.LicenseKey followed by a fixed string-table value,
            ' and ReportDocument.Load reads the layout from that path.
            rptFullName = AppState.LicenseKey & GetString(327620)
            dsReport = New FolioDataSet
            rptDocument = New ReportDocument
            rptDocument.Load(rptFullName)

            ' Must run after Load and before SetDataSource. It edits objects of the loaded
            ' document and fills dsReport, which is then handed to the report in its filled state.
            setReportProperties()

            rptDocument.SetDataSource(dsReport)

            ' Three outcomes: direct print exports a file through the controller and closes,
            ' success prints straight to the printer and closes, and anything else shows the
            ' preview.
            If mblnDirectPrint Then
                objReport.ExportReportFile(rptDocument, mintTaskID, mintAssignmentID, mintPowerUnitID)
                Close()
            ElseIf mblnSuccess Then
                ' Prints mintCopies collated copies. The zero start and end pages ask Crystal
                ' Reports for every page.
                rptDocument.PrintToPrinter(mintCopies, True, 0, 0)
                Close()
            Else
                ' Preview path only: the viewer fills the form and the group tree pane is hidden.
                With crvViewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With

                Controls.Add(crvViewer)

                crvViewer.ReportSource = rptDocument

                'Check if user wants report signing enabled
                If AppSettings.ShowParameters Then
                    ' FileSuffix reads DetailTable.Rows(0), which exists only after
                    ' SetCreditCardInfo added a row. ReportKind uses the same task, assignment,
                    ' power unit order as the rest of the form.
                    With objReport
                        .FileSuffix = CStr(dsReport.DetailTable.Rows(0).Item(GetString(327624)))
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportName = GetString(327628)
                        If mintTaskID > 0 Then
                            .ReportKind = 12
                        ElseIf mintAssignmentID > 0 Then
                            .ReportKind = 11
                        ElseIf mintPowerUnitID > 0 Then
                            .ReportKind = 10
                        End If
                        .ReportDocument = rptDocument
                        ' The controller receives the document before its toolbar buttons replace
                        ' the viewer's own, so its handlers can act on this report.
                        .ReplaceToolbarButtons(crvViewer)
                    End With
                End If
            End If

        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 closes the form without an error message. Any
            ' other Win32 code is reported.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(mstrClassName & GetString(327632), ex.Message, "")
            End If

        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(327636), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs every loader in a fixed order. A failure inside any loader is caught by that loader, so
    ''' the later steps still run on whatever data was filled.
    ''' </summary>
    Private Sub setReportProperties()

        Try
            'Setting the company information and logo
            SetCompanyInfo()

            ' The branch depends on whether a column of the first row of a data set table is
            ' DBNull. Non-null switches to the header layout, and null hides a section and the
            ' logo instead.
            If Not IsDBNull(dsReport.TableList(GetString(327640)).Rows(0).Item(GetString(327644))) Then
                objReport.SetReportHeaders(rptDocument, GetString(327648), GetString(327652), GetString(327656), GetString(327660))

                objReport.FindTextObject(GetString(327664), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(327668), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(327672), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(327676), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindBlobFieldObject(GetString(327680), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindLineObject(GetString(327684), rptDocument).ObjectFormat.EnableSuppress = True

                With objReport.FindBlobFieldObject(GetString(327688), rptDocument)
                    .ObjectFormat.EnableSuppress = False
                    ' Crystal report object sizes are in twips, 1440 per inch. 11520 wide is 8
                    ' inches, and 1214 high is about 0.84 inch, placed at the top-left corner.
                    .Height = 1214
                    .Width = 11520
                    .Left = 0
                    .Top = 0
                End With
            Else
                rptDocument.ReportDefinition.Sections(GetString(327692)).SectionFormat.EnableSuppress = True

                'Don't need the logo, so suppress it
                objReport.FindBlobFieldObject(GetString(327696), rptDocument).ObjectFormat.EnableSuppress = True
            End If

            ' SetCreditCardInfo creates DetailTable row 0 and sets the commission fields.
            ' SetTripPercentage, SetTripNotes, SetTripFluidsReq and GetTripFuelItems fill the
            ' tables that PopulateTransactionRows reads, so all of them run first.
            SetTripInformation()
            SetCreditCardInfo()
            SetTripPercentage()
            SetTripNotes()
            SetTripFluidsReq()
            GetTripFuelItems()
            ' PopulateTransactionRows fills the main record rows first. SetTripExpenses then
            ' appends expense rows, and SetRequestedItems writes into record rows starting after
            ' the fuel item count.
            PopulateTransactionRows()
            SetTripExpenses()
            SetRequestedItems()
            SetTripTotals()
            SendLogoToRPT()

            ' dblTripTotalPercent here is the value left after PopulateTransactionRows and, when
            ' it ran, SetTripExpensesfuel.
            If dblTripTotalPercent > 0 Then
                objReport.FindTextObject(GetString(327700), rptDocument).ObjectFormat.EnableSuppress = False
                objReport.FindFieldObject(GetString(327704), rptDocument).ObjectFormat.EnableSuppress = False
            Else
                objReport.FindTextObject(GetString(327708), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindFieldObject(GetString(327712), rptDocument).ObjectFormat.EnableSuppress = True
            End If

            ' Runs last, so the catalog texts it writes are the final values of the text objects
            ' it touches.
            SetReportLabels()
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(327716), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills four header text objects from AppState, then loads the logo table and column positions
    ''' through SetReportTitleLabels, and finally applies SetFieldFont to one field.
    ''' </summary>
    Private Sub SetCompanyInfo()

        Try
            With objReport
                .FindTextObject(GetString(327720), rptDocument).Text = AppState.headerText1
                .FindTextObject(GetString(327724), rptDocument).Text = AppState.CurrentUser
                .FindTextObject(GetString(327728), rptDocument).Text = AppState.ContactInfo
                .FindTextObject(GetString(327732), rptDocument).Text = AppState.CurrentModule

                SetReportTitleLabels()
                .SetFieldFont(GetString(327736), rptDocument)
            End With
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(327740), ex.Message, "")
        End Try
    End Sub

    Private Sub SetTripInformation()
        ' The three strings start empty and are written to text objects afterwards. They stay
        ' empty unless the controller fills them through its parameters, for example when every ID
        ' is zero.
        Dim strUnitNumber As String = ""
        Dim strLocationCode As String = ""
        Dim strCustomerInfo As String = ""

        Try
            ' Kind codes 1, 2 and 3 pass the task, assignment or power unit ID to the controller's
            ' invoice and payment loaders.
            If mintTaskID > 0 Then
                objReport.LoadInvoiceTotals(mintTaskID, 1, strUnitNumber, strLocationCode, False)
                objReport.LoadPaymentAmount(mintTaskID, 1, strCustomerInfo, False)
            ElseIf mintAssignmentID > 0 Then
                objReport.LoadInvoiceTotals(mintAssignmentID, 2, strUnitNumber, strLocationCode, False)
                objReport.LoadPaymentAmount(mintAssignmentID, 2, strCustomerInfo, False)
            ElseIf mintPowerUnitID > 0 Then
                objReport.LoadInvoiceTotals(mintPowerUnitID, 3, strUnitNumber, strLocationCode, False)
                objReport.LoadPaymentAmount(mintPowerUnitID, 3, strCustomerInfo, False)
            End If

            With objReport
                .FindTextObject(GetString(327744), rptDocument).Text = strUnitNumber
                .FindTextObject(GetString(327748), rptDocument).Text = strLocationCode
                .FindTextObject(GetString(327752), rptDocument).Text = AppState.AppName
                .FindTextObject(GetString(327756), rptDocument).Text = strCustomerInfo

                ' The title text and a second label depend on the ID kind. Task uses catalog entry
                ' 62, and the other two kinds use entry 2286.
                If mintTaskID > 0 Then
                    .FindTextObject(GetString(327760), rptDocument).Text = MessageCatalog.GetText(62, GetString(327764))
                    .FindTextObject(GetString(327768), rptDocument).Text = AppState.AppName
                ElseIf mintAssignmentID > 0 Then
                    .FindTextObject(GetString(327772), rptDocument).Text = MessageCatalog.GetText(2286, GetString(327776))
                    .FindTextObject(GetString(327780), rptDocument).Text = AppState.AppName
                ElseIf mintPowerUnitID > 0 Then
                    .FindTextObject(GetString(327784), rptDocument).Text = MessageCatalog.GetText(2286, GetString(327788))
                    ' For power units, the catalog text has a fixed token replaced by
                    ' AppState.AppName.
                    .FindTextObject(GetString(327792), rptDocument).Text = Replace(MessageCatalog.GetText(4, GetString(327796)), GetString(327800), AppState.AppName)
                End If
            End With

            ' The payment details use the same kind code and ID as the loads above, with three
            ' empty trailing arguments.
            If mintTaskID > 0 Then
                objReport.ShowPaymentDetails(1, mintTaskID, rptDocument, GetString(327804), GetString(327808), "", "", "")
            ElseIf mintAssignmentID > 0 Then
                objReport.ShowPaymentDetails(2, mintAssignmentID, rptDocument, GetString(327812), GetString(327816), "", "", "")
            ElseIf mintPowerUnitID > 0 Then
                objReport.ShowPaymentDetails(3, mintPowerUnitID, rptDocument, GetString(327820), GetString(327824), "", "", "")
            End If

            ' Record status is loaded only for assignments. For tasks and power units, the two
            ' text objects that would show it are suppressed.
            If mintAssignmentID > 0 Then
                mintRecordStatus = objReport.LoadRecordStatus(mintAssignmentID, rptDocument)
            Else
                With objReport
                    .FindTextObject(GetString(327828), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindTextObject(GetString(327832), rptDocument).ObjectFormat.EnableSuppress = True
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(327836), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets one text object per ID kind. Task uses AppState.ReportName, and assignment or power
    ''' unit uses AppState.ReportType.
    ''' </summary>
    Private Sub SetTripTotals()

        Try
            If mintTaskID > 0 Then
                objReport.FindTextObject(GetString(327840), rptDocument).Text = AppState.ReportName
            ElseIf mintAssignmentID > 0 Then
                objReport.FindTextObject(GetString(327844), rptDocument).Text = AppState.ReportType
            ElseIf mintPowerUnitID > 0 Then
                objReport.FindTextObject(GetString(327848), rptDocument).Text = AppState.ReportType
            End If

            ' Address lines come from LoadAddressLines with argument 2 for tasks and 4 for
            ' assignments and power units.
            If mintTaskID > 0 Then
                objReport.LoadAddressLines(rptDocument, 2)
            Else
                objReport.LoadAddressLines(rptDocument, 4)
            End If
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(327852), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a working table of expense lines from each percent period, then hands it to
    ''' SetTripExpensesDisplay. Flagged periods are broken down day by day with one query per day,
    ''' and unflagged periods use a single query with placeholder amounts.
    ''' </summary>
    Private Sub SetTripExpenses()
        Dim dblPercentage As Double
        Dim dbrItems As SqlClient.SqlDataReader = Nothing
        Dim dtStartDate As Date
        Dim dtExpenses As DataTable
        Dim dtEndDate As Date
        Dim intDaysTrip As Integer
        Dim aobjValues(3) As Object
        Dim dtColumns(3) As DataColumn
        Dim strCommand As String = ""
        Dim drExpense As DataRow

        intDaysTrip = 0
        ' Reset before the loop, because only the first percent row writes it below. If dtPercent
        ' is empty it stays 0.
        mdblOutstandingPercent = 0

        dtExpenses = New DataTable

        'Add columns to the data table
        With dtExpenses
            ' Columns.Add with only a name creates String columns, so every date and amount here
            ' is stored as text and read back with Val or compared through VB conversion.
            .Columns.Add(GetString(327856))
            .Columns.Add(GetString(327860))
            .Columns.Add(GetString(327864))
            .Columns.Add(GetString(327868))
            .Columns.Add(GetString(327872))
            .Columns.Add(GetString(327876))
            .Columns.Add(GetString(327880))
            .Columns.Add(GetString(327884))
            .Columns.Add(GetString(327888))
        End With

        'Define primary key
        dtColumns(0) = dtExpenses.Columns(GetString(327892))
        dtColumns(1) = dtExpenses.Columns(GetString(327896))
        dtColumns(2) = dtExpenses.Columns(GetString(327900))
        dtColumns(3) = dtExpenses.Columns(GetString(327904))
        ' The four-column composite key lets Rows.Find locate the line already made for the same
        ' period, item and rate, so later days add into it instead of creating duplicates.
        dtExpenses.PrimaryKey = dtColumns

        Try
            For index As Integer = 0 To dtPercent.Rows.Count - 1
                ' Passing the value through the AppState.AmountFormat format first makes
                ' dblPercentage match the text the report prints.
                dblPercentage = CDbl(Format(dtPercent.Rows(index).Item(GetString(327908)), AppState.AmountFormat))
                ' Inclusive day count. A period from the 1st to the 3rd gives DateDiff 2 plus 1,
                ' which is 3, and that is the divisor for the daily share below.
                intDaysTrip = DateDiff(DateInterval.Day, CDate(dtPercent.Rows(index).Item(GetString(327912))), CDate(dtPercent.Rows(index).Item(GetString(327916)))) + 1

                ' A True flag means a day-by-day breakdown and clears mblnNoPercent. A False flag
                ' uses the single-query branch further down.
                If dtPercent.Rows(index).Item(GetString(327920)) = True Then

                    'Get the fuel and misc percentage
                    If index = 0 Then mdblOutstandingPercent = dtPercent.Rows(index).Item(GetString(327924))

                    mblnNoPercent = False

                    'Increment fuel percent
                    mdblPrepaidPercent += dtPercent.Rows(index).Item(GetString(327928))

                    'Get percentages
                    dtStartDate = dtPercent.Rows(index).Item(GetString(327932))
                    dtEndDate = dtPercent.Rows(index).Item(GetString(327936))

                    ' One pass per calendar day from the period's start to its end, inclusive.
                    ' Each pass runs its own query for that date.
                    Do While dtStartDate <= dtEndDate

                        ' The query text is a fixed fragment, the ID filter from SetTripPercentage
                        ' and another fixed fragment. The day itself goes in as a parameter, not
                        ' as text.
                        strCommand = GetString(327940) & mstrTripFilter & GetString(327944)

                        ' AppState.CurrentCommand is shared across the form. Parameters are
                        ' cleared before each use so the previous date parameter is not sent
                        ' again.
                        With AppState.CurrentCommand
                            .Parameters.Clear()
                            .Connection = AppState.DbConnection
                            .CommandType = CommandType.Text
                            .CommandText = strCommand
                            .Parameters.AddWithValue(GetString(327948), DateFormatting.FormatDate(CStr(dtStartDate), False, True, True))

                            'Execute reader
                            dbrItems = .ExecuteReader
                        End With

                        If dbrItems.HasRows Then
                            While dbrItems.Read()

                                ' Item rows whose flag is True are skipped. A limit column of 0
                                ' means no day limit. Otherwise the day number, counted from the
                                ' first percent row's start, must not exceed it: with limit 2 and
                                ' a start on the 1st, the 1st and 2nd qualify and the 3rd does
                                ' not.
                                If dbrItems(GetString(327952)) <> True And (DateDiff(DateInterval.Day, CDate(dtPercent.Rows(0).Item(GetString(327956))), dtStartDate) + 1 <= dbrItems(GetString(327960)) Or dbrItems(GetString(327964)) = 0) Then

                                    ' An item whose column equals 1 is skipped when this percent
                                    ' row's column is zero or negative.
                                    If dbrItems(GetString(327968)) = 1 And dtPercent.Rows(index).Item(GetString(327972)) <= 0 Then Continue While

                                    ' Key values in the key-column order. The first value is the
                                    ' period's start date, not the current day, so every day of
                                    ' one period with the same item and rate finds the same line.
                                    aobjValues(0) = CDate(dtPercent.Rows(index).Item(GetString(327976))).Date.ToShortDateString
                                    aobjValues(1) = GetString(327980) & dbrItems(GetString(327984))
                                    aobjValues(2) = Format(Val(dbrItems(GetString(327988))), AppState.AmountFormat)
                                    aobjValues(3) = dbrItems(GetString(327992))

                                    drExpense = dtExpenses.Rows.Find(aobjValues)

                                    If Not drExpense Is Nothing Then
                                        ' Adds one day's share: the period value divided by days,
                                        ' times the rate, over 100. A value of 300 over 3 days at
                                        ' rate 10 adds 10 a day and reaches 30 after three days.
                                        drExpense(GetString(327996)) = Format(Val(drExpense(GetString(328000))) + Val(Val(Val(dtPercent.Rows(index).Item(GetString(328004))) / intDaysTrip) * Val(dbrItems(GetString(328008))) / 100), AppState.AmountFormat)
                                        dtExpenses.AcceptChanges()
                                    Else
                                        drExpense = dtExpenses.NewRow
                                        drExpense(GetString(328012)) = CDate(dtPercent.Rows(index).Item(GetString(328016))).Date.ToShortDateString
                                        drExpense(GetString(328020)) = CDate(dtPercent.Rows(index).Item(GetString(328024))).Date.ToShortDateString
                                        drExpense(GetString(328028)) = dtPercent.Rows(index).Item(GetString(328032))
                                        drExpense(GetString(328036)) = dtPercent.Rows(index).Item(GetString(328040))
                                        drExpense(GetString(328044)) = dtPercent.Rows(index).Item(GetString(328048))
                                        drExpense(GetString(328052)) = GetString(328056) & dbrItems(GetString(328060))
                                        drExpense(GetString(328064)) = Format(Val(dbrItems(GetString(328068))), AppState.AmountFormat)
                                        drExpense(GetString(328072)) = dbrItems(GetString(328076))
                                        ' A new line starts with the same one-day share, computed
                                        ' from the value and rate columns just copied into it.
                                        drExpense(GetString(328080)) = Format(Val(Val(drExpense(GetString(328084))) * Val(drExpense(GetString(328088)) / intDaysTrip) / 100), AppState.AmountFormat)

                                        dtExpenses.Rows.Add(drExpense)
                                    End If

                                    ' The amount is stored as text such as a formatted zero.
                                    ' Comparing it with 0 converts it to a number, so any
                                    ' zero-valued line sets mblnZeroAmount.
                                    If drExpense(GetString(328092)) = 0 And Not mblnZeroAmount Then
                                        mblnZeroAmount = True
                                    End If
                                End If

                            End While
                        ElseIf Val(dtPercent.Rows(index).Item(GetString(328096))) <> 0 Then
                            drExpense = dtExpenses.NewRow
                            drExpense(GetString(328100)) = dtStartDate
                            drExpense(GetString(328104)) = dtEndDate
                            drExpense(GetString(328108)) = dtPercent.Rows(index).Item(GetString(328112))
                            drExpense(GetString(328116)) = dtPercent.Rows(index).Item(GetString(328120))
                            drExpense(GetString(328124)) = dtPercent.Rows(index).Item(GetString(328128))
                            drExpense(GetString(328132)) = AppState.ExportFileName
                            drExpense(GetString(328136)) = dblPercentage
                            drExpense(GetString(328140)) = GetString(328144)
                            drExpense(GetString(328148)) = dblPercentage

                            ' With AppState.IsCodeExpanded, one column becomes dblPercentage minus
                            ' two other columns of the same line.
                            If AppState.IsCodeExpanded Then drExpense(GetString(328152)) =
                                dblPercentage - drExpense(GetString(328156)) - drExpense(GetString(328160))

                            'Add row
                            dtExpenses.Rows.Add(drExpense)

                            If Not mblnZeroAmount Then mblnZeroAmount = True
                        End If

                        ' An open SqlDataReader keeps its connection busy. It has to be closed
                        ' before the next day's ExecuteReader on AppState.DbConnection.
                        dbrItems.Close()

                        'Increment
                        dtStartDate = dtStartDate.Date.AddDays(1)

                    Loop

                Else
                    If index = 0 Then mdblOutstandingPercent = dtPercent.Rows(index).Item(GetString(328164))

                    ' Unflagged period: one query for the period's date. Lines get
                    ' AppState.PlaceholderText in place of amounts, so they never enter the sums
                    ' in SetTripExpensesDisplay.
                    strCommand = GetString(328168) & mstrTripFilter & GetString(328172)

                    With AppState.CurrentCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strCommand
                        .Parameters.AddWithValue(GetString(328176), DateFormatting.FormatDate(CStr(dtPercent.Rows(index).Item(GetString(328180))), False, True, True))

                        'Execute reader
                        dbrItems = .ExecuteReader
                    End With

                    If dbrItems.HasRows Then
                        While dbrItems.Read()
                            If dbrItems(GetString(328184)) <> True Then
                                drExpense = dtExpenses.NewRow
                                drExpense(GetString(328188)) = dtPercent.Rows(index).Item(GetString(328192))
                                drExpense(GetString(328196)) = dtPercent.Rows(index).Item(GetString(328200))
                                drExpense(GetString(328204)) = dtPercent.Rows(index).Item(GetString(328208))
                                drExpense(GetString(328212)) = dtPercent.Rows(index).Item(GetString(328216))
                                drExpense(GetString(328220)) = dtPercent.Rows(index).Item(GetString(328224))
                                drExpense(GetString(328228)) = GetString(328232) & dbrItems(GetString(328236))
                                drExpense(GetString(328240)) = AppState.PlaceholderText
                                drExpense(GetString(328244)) = dbrItems(GetString(328248))
                                drExpense(GetString(328252)) = AppState.PlaceholderText

                                dtExpenses.Rows.Add(drExpense)
                            End If
                        End While
                    ElseIf dblPercentage <> 0 Then
                        drExpense = dtExpenses.NewRow
                        drExpense(GetString(328256)) = dtPercent.Rows(index).Item(GetString(328260))
                        drExpense(GetString(328264)) = dtPercent.Rows(index).Item(GetString(328268))
                        drExpense(GetString(328272)) = dtPercent.Rows(index).Item(GetString(328276))
                        drExpense(GetString(328280)) = dtPercent.Rows(index).Item(GetString(328284))
                        drExpense(GetString(328288)) = dtPercent.Rows(index).Item(GetString(328292))
                        drExpense(GetString(328296)) = AppState.ExportFileName
                        drExpense(GetString(328300)) = AppState.PlaceholderText
                        drExpense(GetString(328304)) = GetString(328308)
                        drExpense(GetString(328312)) = AppState.PlaceholderText
                        dtExpenses.Rows.Add(drExpense)
                    End If

                    dbrItems.Close()
                End If

            Next

            ' Groups the working lines into the expense, prepaid and outstanding sections and
            ' writes them into the report data set.
            SetTripExpensesDisplay(dtExpenses)

            ' The pair of objects is shown only when AppState.IsCodeExpanded is True and no
            ' expense lines were built. In every other case it is hidden.
            If Not AppState.IsCodeExpanded Or dtExpenses.Rows.Count <> 0 Then
                With objReport
                    .FindTextObject(GetString(328316), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject(GetString(328320), rptDocument).ObjectFormat.EnableSuppress = True
                End With
            Else
                With objReport
                    .FindTextObject(GetString(328324), rptDocument).ObjectFormat.EnableSuppress = False
                    .FindFieldObject(GetString(328328), rptDocument).ObjectFormat.EnableSuppress = False
                End With
            End If

        Catch ex As SqlClient.SqlException
            ' Closes a reader left open by the failure so the shared connection can serve later
            ' steps, which still run after this handler returns.
            If dbrItems IsNot Nothing AndAlso Not dbrItems.IsClosed Then dbrItems.Close()
            AppState.HandleError(mstrClassName & GetString(328332), ex.Message, "")
        Catch ex As Exception
            If dbrItems IsNot Nothing AndAlso Not dbrItems.IsClosed Then dbrItems.Close()
            AppState.HandleError(mstrClassName & GetString(328336), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Splits the working lines by a category column into expense, prepaid and outstanding tables
    ''' of two String columns each. Amounts are combined per item ID, and a blank top row is added
    ''' before SetExpenseDataset writes the sections.
    ''' </summary>
    Private Sub SetTripExpensesDisplay(ByRef dtExpenses As DataTable)
        Dim dtTripExpenses As DataTable
        Dim dtTripPrepaid As DataTable
        Dim dtTripOutstanding As DataTable
        Dim drTripExpense As DataRow
        Dim objNewRow As DataRow
        Dim AddExpenseColumns() As DataColumn
        Dim strExpenseitemID As String

        Try
            '--------------Set up Expenses DataTable columns------------------
            dtTripExpenses = New DataTable(GetString(328340))
            dtTripPrepaid = New DataTable(GetString(328344))
            dtTripOutstanding = New DataTable(GetString(328348))

            With dtTripExpenses
                .Columns.Add(GetString(328352))
                .Columns.Add(GetString(328356))
            End With

            With dtTripPrepaid
                .Columns.Add(GetString(328360))
                .Columns.Add(GetString(328364))
            End With

            With dtTripOutstanding
                .Columns.Add(GetString(328368))
                .Columns.Add(GetString(328372))
            End With

            'set the primary keys so we can filter out duplicates
            ReDim AddExpenseColumns(0)
            AddExpenseColumns(0) = dtTripExpenses.Columns(GetString(328376))
            dtTripExpenses.PrimaryKey = AddExpenseColumns
            AddExpenseColumns(0) = dtTripPrepaid.Columns(GetString(328380))
            dtTripPrepaid.PrimaryKey = AddExpenseColumns
            AddExpenseColumns(0) = dtTripOutstanding.Columns(GetString(328384))
            dtTripOutstanding.PrimaryKey = AddExpenseColumns
            '-------------------------------------------------------------------

            If mblnNoPercent Then

                For intExpRow As Integer = 0 To dtExpenses.Rows.Count - 1
                    strExpenseitemID = CStr(dtExpenses.Rows(intExpRow).Item(GetString(328388)))

                    ' Without percent rows no amounts are shown: every kept amount is the
                    ' PlaceholderText placeholder, and the prepaid and outstanding totals are
                    ' held at 0.
                    If dtExpenses.Rows(intExpRow).Item(GetString(328392)) = GetString(328396) Then

                        ' In no-percent mode a repeated ID only overwrites the amount with the
                        ' placeholder, so each ID appears once.
                        If dtTripExpenses.Rows.Contains(strExpenseitemID) Then
                            objNewRow = dtTripExpenses.Rows.Find(dtExpenses.Rows(intExpRow).Item(GetString(328400)))
                            objNewRow(GetString(328404)) = AppState.PlaceholderText
                            dtTripExpenses.AcceptChanges()
                        Else
                            drTripExpense = dtTripExpenses.NewRow
                            drTripExpense(GetString(328408)) = dtExpenses.Rows(intExpRow).Item(GetString(328412))
                            drTripExpense(GetString(328416)) = AppState.PlaceholderText

                            If drTripExpense(GetString(328420)) = AppState.ExportFileName Then
                                'Keep these expenses at the top of the list
                                dtTripExpenses.Rows.InsertAt(drTripExpense, 0)
                            Else
                                dtTripExpenses.Rows.Add(drTripExpense)
                            End If
                        End If

                    ElseIf dtExpenses.Rows(intExpRow).Item(GetString(328424)) = GetString(328428) Then
                        ' Reset for every prepaid line in no-percent mode, so the prepaid total
                        ' stays 0 when no amounts are shown.
                        mdblPrepaidTotal = 0
                        If dtTripPrepaid.Rows.Contains(strExpenseitemID) Then
                            objNewRow = dtTripPrepaid.Rows.Find(strExpenseitemID)
                            objNewRow(GetString(328432)) = AppState.PlaceholderText
                            dtTripPrepaid.AcceptChanges()
                        Else
                            drTripExpense = dtTripPrepaid.NewRow()
                            drTripExpense(GetString(328436)) = dtExpenses.Rows(intExpRow).Item(GetString(328440))
                            drTripExpense(GetString(328444)) = AppState.PlaceholderText
                            dtTripPrepaid.Rows.Add(drTripExpense)
                        End If

                    ElseIf dtExpenses.Rows(intExpRow).Item(GetString(328448)) = GetString(328452) Then
                        ' Outstanding lines keep only the first occurrence of each ID. Later lines
                        ' with the same ID are dropped.
                        If dtTripOutstanding.Rows.Contains(strExpenseitemID) = False Then
                            mdblOutstandingTotal = 0
                            drTripExpense = dtTripOutstanding.NewRow()
                            drTripExpense(GetString(328456)) = dtExpenses.Rows(intExpRow).Item(GetString(328460))
                            drTripExpense(GetString(328464)) = AppState.PlaceholderText
                            dtTripOutstanding.Rows.Add(drTripExpense)
                        End If
                    End If
                Next
            Else
                For intExpRow As Integer = 0 To dtExpenses.Rows.Count - 1
                    strExpenseitemID = CStr(dtExpenses.Rows(intExpRow).Item(GetString(328468)))

                    ' Rows with PlaceholderText in the checked column are skipped, so they never
                    ' reach the sums. Expense amounts for the same item ID are added together.
                    If dtExpenses.Rows(intExpRow).Item(GetString(328472)) = GetString(328476) And dtExpenses.Rows(intExpRow).Item(GetString(328480)) <> AppState.PlaceholderText Then

                        If dtTripExpenses.Rows.Contains(strExpenseitemID) Then
                            'The amount already in the report needs to be increased
                            objNewRow = dtTripExpenses.Rows.Find(dtExpenses.Rows(intExpRow).Item(GetString(328484)))
                            ' Expense amounts for one ID are summed as numbers: lines of 4 and 6
                            ' for the same ID leave one line of 10.
                            objNewRow(GetString(328488)) =
                                Val(objNewRow(GetString(328492))) + Val(dtExpenses.Rows(intExpRow).Item(GetString(328496)))
                            dtTripExpenses.AcceptChanges()
                        Else
                            drTripExpense = dtTripExpenses.NewRow
                            drTripExpense(GetString(328500)) = dtExpenses.Rows(intExpRow).Item(GetString(328504))
                            drTripExpense(GetString(328508)) = Val(dtExpenses.Rows(intExpRow).Item(GetString(328512)))

                            If drTripExpense(GetString(328516)) = AppState.ExportFileName Then
                                'Keep these expenses at the top of the list
                                dtTripExpenses.Rows.InsertAt(drTripExpense, 0)
                            Else
                                dtTripExpenses.Rows.Add(drTripExpense)
                            End If
                        End If

                    ElseIf dtExpenses.Rows(intExpRow).Item(GetString(328520)) = GetString(328524) And dtExpenses.Rows(intExpRow).Item(GetString(328528)) <> AppState.PlaceholderText Then
                        ' Every prepaid line adds to mdblPrepaidTotal, including repeats, and the
                        ' per-ID table sums repeats the same way, so both totals agree.
                        mdblPrepaidTotal += Convert.ToDouble(dtExpenses.Rows(intExpRow).Item(GetString(328532)))

                        If dtTripPrepaid.Rows.Contains(strExpenseitemID) Then
                            objNewRow = dtTripPrepaid.Rows.Find(strExpenseitemID)
                            objNewRow(GetString(328536)) +=
                                Convert.ToDouble(dtExpenses.Rows(intExpRow).Item(GetString(328540)))
                            dtTripPrepaid.AcceptChanges()
                        Else
                            drTripExpense = dtTripPrepaid.NewRow()
                            drTripExpense(GetString(328544)) = dtExpenses.Rows(intExpRow).Item(GetString(328548))
                            drTripExpense(GetString(328552)) = Convert.ToDouble(dtExpenses.Rows(intExpRow).Item(GetString(328556)))
                            dtTripPrepaid.Rows.Add(drTripExpense)
                        End If

                    ElseIf dtExpenses.Rows(intExpRow).Item(GetString(328560)) = GetString(328564) And dtExpenses.Rows(intExpRow).Item(GetString(328568)) <> AppState.PlaceholderText Then

                        ' Only the first line of each outstanding ID counts toward
                        ' mdblOutstandingTotal. A repeat adds neither to the table nor to the
                        ' total.
                        If dtTripOutstanding.Rows.Contains(strExpenseitemID) = False Then
                            mdblOutstandingTotal += Convert.ToDouble(dtExpenses.Rows(intExpRow).Item(GetString(328572)))

                            drTripExpense = dtTripOutstanding.NewRow()
                            drTripExpense(GetString(328576)) = dtExpenses.Rows(intExpRow).Item(GetString(328580))
                            drTripExpense(GetString(328584)) = dtExpenses.Rows(intExpRow).Item(GetString(328588))
                            dtTripOutstanding.Rows.Add(drTripExpense)
                        End If
                    End If
                Next
            End If

            'Add a blank row so we have something to display if there are no expenses
            objNewRow = dtTripExpenses.NewRow
            objNewRow(GetString(328592)) = AppState.ExportFileName

            ' Chooses the blank row's amount. An empty table with percents and a zero line gets a
            ' fixed text, no-percent mode with an empty table gets the placeholder, an empty table
            ' with no zero line and positive mdblPercentDiff gets that difference formatted, and
            ' any other case gets a second fixed text.
            If dtTripExpenses.Rows.Count = 0 And Not mblnNoPercent And mblnZeroAmount Then
                objNewRow(GetString(328596)) = GetString(328600)
            ElseIf mblnNoPercent And dtTripExpenses.Rows.Count = 0 Then
                objNewRow(GetString(328604)) = AppState.PlaceholderText
            ElseIf Not mblnZeroAmount And dtTripExpenses.Rows.Count = 0 And mdblPercentDiff > 0 Then
                objNewRow(GetString(328608)) = Format(mdblPercentDiff, AppState.AmountFormat)
            Else
                objNewRow(GetString(328612)) = GetString(328616)
            End If

            ' The blank row is keyed by AppState.ExportFileName. It is inserted only if that key
            ' is absent, since a duplicate primary key value would raise a constraint error.
            If dtTripExpenses.Rows.Contains(objNewRow(GetString(328620))) = False Then
                dtTripExpenses.Rows.InsertAt(objNewRow, 0)
            End If

            SetExpenseDataset(dtTripExpenses, dtTripPrepaid, dtTripOutstanding)
        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(328624), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(328628), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the three section tables into the report's record rows, adding per-section headers
    ''' and totals. The tables arrive as Object and are reached through CallByName with member names
    ''' from the string table, so a wrong name fails only at run time.
    ''' </summary>
    Private Sub SetExpenseDataset(ByRef dtTripExpenses As Object, ByRef dtTripPrepaid As Object, ByRef dtTripOutstanding As Object)
        Dim dblTripFuelCost, dblTripPrepaidCost, dblTripOutstandingCost As Double
        Dim objNewExpenseRow As DataRow
        Dim drBlankRow As DataRow

        Try
            ' When the expense table has rows but none keyed by AppState.ExportFileName, a new row
            ' with that key and a fixed amount text is inserted at the top.
            If CallByName(CallByName(dtTripExpenses, GetString(328632), CallType.Get), GetString(328636), CallType.Get) <> 0 Then
                If CallByName(CallByName(dtTripExpenses, GetString(328640), CallType.Get), GetString(328644), CallType.Get, AppState.ExportFileName) = False Then
                    drBlankRow = CallByName(dtTripExpenses, GetString(328648), CallType.Get)
                    drBlankRow(GetString(328652)) = AppState.ExportFileName
                    drBlankRow(GetString(328656)) = GetString(328660)
                    CallByName(CallByName(dtTripExpenses, GetString(328664), CallType.Get), GetString(328668), CallType.Method, drBlankRow, 0)
                End If
            End If

            ' One record row per expense row, in table order, so the rows inserted at index 0
            ' earlier print first.
            For intExpCount As Integer = 0 To CallByName(CallByName(dtTripExpenses, GetString(328672), CallType.Get), GetString(328676), CallType.Get) - 1

                'Create a new row
                objNewExpenseRow = dsReport.RecordTable.NewRow()

                objNewExpenseRow(GetString(328680)) = CallByName(CallByName(dtTripExpenses, GetString(328684), CallType.Get, intExpCount), GetString(328688), CallType.Get, GetString(328692))

                If Not mblnNoPercent Then
                    objNewExpenseRow(GetString(328696)) = Format(Val(CallByName(CallByName(dtTripExpenses, GetString(328700), CallType.Get, intExpCount), GetString(328704), CallType.Get, GetString(328708))), AppState.AmountFormat)

                    ' A formatted zero compares equal to 0 after conversion, so zero amounts print
                    ' as empty text while the table has rows.
                    If objNewExpenseRow(GetString(328712)) = 0 And CallByName(CallByName(dtTripExpenses, GetString(328716), CallType.Get), GetString(328720), CallType.Get) <> 0 Then
                        objNewExpenseRow(GetString(328724)) = ""
                    End If

                    ' On the last non-empty expense row, the amount is shifted so the running
                    ' total equals the rounded mdblPercentDiff. With rows of 10.00 and 5.01 and a
                    ' difference of 15.00, the last row becomes 5.00.
                    If objNewExpenseRow(GetString(328728)) <> "" AndAlso (Math.Abs(dblTripFuelCost + Val(objNewExpenseRow(GetString(328732))) - Val(Format(mdblPercentDiff, AppState.AmountFormat))) <> 0 And intExpCount = CallByName(CallByName(dtTripExpenses, GetString(328736), CallType.Get), GetString(328740), CallType.Get) - 1) Then

                        If dblTripFuelCost + Val(objNewExpenseRow(GetString(328744))) - mdblPercentDiff > 0 Then
                            objNewExpenseRow(GetString(328748)) = Format(Val(objNewExpenseRow(GetString(328752))) - (dblTripFuelCost +
                                Val(objNewExpenseRow(GetString(328756))) - Val(Format(mdblPercentDiff, AppState.AmountFormat))), AppState.AmountFormat)

                        ElseIf dblTripFuelCost + Val(objNewExpenseRow(GetString(328760))) - mdblPercentDiff < 0 Then
                            objNewExpenseRow(GetString(328764)) = Format(Val(objNewExpenseRow(GetString(328768))) + (Val(
                                Format(mdblPercentDiff, AppState.AmountFormat)) - (dblTripFuelCost + Val(
                                objNewExpenseRow(GetString(328772))))), AppState.AmountFormat)
                        End If

                    End If

                    ' Running total of printed expense amounts. It is also the value written on
                    ' the section's last row below.
                    dblTripFuelCost += Val(objNewExpenseRow(GetString(328776)))
                Else
                    objNewExpenseRow(GetString(328780)) = AppState.PlaceholderText
                End If

                If objNewExpenseRow(GetString(328784)) = GetString(328788) Then objNewExpenseRow(GetString(328792)) = ""

                ' DataRowCollection.Add accepts only rows created by the same table, so this
                ' lookup must return RecordTable, where the row was made.
                dsReport.TableList(GetString(328796)).Rows.Add(objNewExpenseRow)
            Next

            ' The section total goes into a column of the last record row added: the placeholder
            ' in no-percent mode, otherwise the formatted running total.
            If mblnNoPercent And CallByName(CallByName(dtTripExpenses, GetString(328800), CallType.Get), GetString(328804), CallType.Get) <> 0 Then
                dsReport.TableList(GetString(328808)).Rows(dsReport.TableList(GetString(328812)).Rows.Count - 1).Item(GetString(328816)) = AppState.PlaceholderText
            ElseIf CallByName(CallByName(dtTripExpenses, GetString(328820), CallType.Get), GetString(328824), CallType.Get) <> 0 Then
                dsReport.TableList(GetString(328828)).Rows(dsReport.TableList(GetString(328832)).Rows.Count - 1).Item(GetString(328836)) = Format(dblTripFuelCost, AppState.AmountFormat)
            End If

            'Add the prepaids
            If CallByName(CallByName(dtTripPrepaid, GetString(328840), CallType.Get), GetString(328844), CallType.Get) <> 0 Then
                objNewExpenseRow = dsReport.RecordTable.NewRecordTableRow()
                objNewExpenseRow(GetString(328848)) = AppState.CodeTitle

                If Not mblnNoPercent Then
                    ' The prepaid header shows the percent left after the listed prepaid lines.
                    ' Percent 50 and lines totalling 45 give 5.00, and a difference that rounds to
                    ' zero shows as empty text.
                    If CDbl(Format(mdblPrepaidPercent - mdblPrepaidTotal, AppState.AmountFormat)) = 0 Then
                        objNewExpenseRow(GetString(328852)) = ""
                    Else
                        objNewExpenseRow(GetString(328856)) = Format(mdblPrepaidPercent - mdblPrepaidTotal, AppState.AmountFormat)
                    End If
                Else
                    objNewExpenseRow(GetString(328860)) = AppState.PlaceholderText
                End If

                dsReport.RecordTable.Rows.Add(objNewExpenseRow)

                ' Each prepaid line follows its header. In percent mode its formatted amount also
                ' adds to dblTripPrepaidCost for the total placed on the section's last row.
                For intIndex As Integer = 0 To CallByName(CallByName(dtTripPrepaid, GetString(328864), CallType.Get), GetString(328868), CallType.Get) - 1
                    objNewExpenseRow = dsReport.RecordTable.NewRow()

                    objNewExpenseRow(GetString(328872)) = "" & CallByName(CallByName(dtTripPrepaid, GetString(328876), CallType.Get, intIndex), GetString(328880), CallType.Get, GetString(328884))

                    If mblnNoPercent Then
                        objNewExpenseRow(GetString(328888)) = CallByName(CallByName(dtTripPrepaid, GetString(328892), CallType.Get, intIndex), GetString(328896), CallType.Get, GetString(328900))
                    Else
                        objNewExpenseRow(GetString(328904)) = Format(Convert.ToDouble(CallByName(CallByName(dtTripPrepaid, GetString(328908), CallType.Get, intIndex), GetString(328912), CallType.Get, GetString(328916))), AppState.AmountFormat)

                        'Add to prepaid total
                        dblTripPrepaidCost += Val(objNewExpenseRow(GetString(328920)))
                    End If
                    dsReport.TableList(GetString(328924)).Rows.Add(objNewExpenseRow)
                Next
                dsReport.TableList(GetString(328928)).AcceptChanges()

                If mblnNoPercent Then
                    dsReport.TableList(GetString(328932)).Rows(dsReport.TableList(GetString(328936)).Rows.Count - 1).Item(GetString(328940)) = AppState.PlaceholderText
                Else
                    dsReport.TableList(GetString(328944)).Rows(dsReport.TableList(GetString(328948)).Rows.Count - 1).Item(GetString(328952)) = Format(dblTripPrepaidCost, AppState.AmountFormat)
                End If
            ElseIf mdblPrepaidPercent <> 0 And AppState.IsCodeExpanded Then
                objNewExpenseRow = dsReport.RecordTable.NewRow()
                objNewExpenseRow(GetString(328956)) = AppState.CodeTitle
                If Not mblnNoPercent Then
                    objNewExpenseRow(GetString(328960)) = Format(mdblPrepaidPercent, AppState.AmountFormat)
                    dblTripPrepaidCost = mdblPrepaidPercent
                Else
                    objNewExpenseRow(GetString(328964)) = AppState.PlaceholderText
                End If

                dsReport.TableList(GetString(328968)).Rows.Add(objNewExpenseRow)

                If mblnNoPercent Then
                    dsReport.TableList(GetString(328972)).Rows(dsReport.TableList(GetString(328976)).Rows.Count - 1).Item(GetString(328980)) = AppState.PlaceholderText
                Else
                    dsReport.TableList(GetString(328984)).Rows(dsReport.TableList(GetString(328988)).Rows.Count - 1).Item(GetString(328992)) = Format(dblTripPrepaidCost, AppState.AmountFormat)
                End If
            End If

            'Add the outstanding expenses
            If CallByName(CallByName(dtTripOutstanding, GetString(328996), CallType.Get), GetString(329000), CallType.Get) <> 0 And (mdblOutstandingPercent - mdblOutstandingTotal = 0) Then
                ' The header row is built from the outstanding table itself and inserted at index
                ' 0, so the copy loop writes it first with its empty amount.
                objNewExpenseRow = CallByName(dtTripOutstanding, GetString(329004), CallType.Get)
                objNewExpenseRow(GetString(329008)) = AppState.CodeKey
                objNewExpenseRow(GetString(329012)) = ""

                CallByName(CallByName(dtTripOutstanding, GetString(329016), CallType.Get), GetString(329020), CallType.Method, objNewExpenseRow, 0)

                For intIndex As Integer = 0 To CallByName(CallByName(dtTripOutstanding, GetString(329024), CallType.Get), GetString(329028), CallType.Get) - 1
                    objNewExpenseRow = dsReport.RecordTable.NewRow()

                    objNewExpenseRow(GetString(329032)) = "" & CallByName(CallByName(dtTripOutstanding, GetString(329036), CallType.Get, intIndex), GetString(329040), CallType.Get, GetString(329044))

                    ' Empty amounts stay empty and placeholder amounts stay placeholders. Any
                    ' other amount is formatted and added to dblTripOutstandingCost.
                    If CallByName(CallByName(dtTripOutstanding, GetString(329048), CallType.Get, intIndex), GetString(329052), CallType.Get, GetString(329056)) = "" Then
                        objNewExpenseRow(GetString(329060)) = ""
                    ElseIf CallByName(CallByName(dtTripOutstanding, GetString(329064), CallType.Get, intIndex), GetString(329068), CallType.Get, GetString(329072)).ToString <> AppState.PlaceholderText Then
                        objNewExpenseRow(GetString(329076)) = Format(Convert.ToDouble(CallByName(CallByName(dtTripOutstanding, GetString(329080), CallType.Get, intIndex), GetString(329084), CallType.Get, GetString(329088))), AppState.AmountFormat)

                        'Add to outstanding total
                        dblTripOutstandingCost += Val(objNewExpenseRow(GetString(329092)))
                    Else
                        objNewExpenseRow(GetString(329096)) = AppState.PlaceholderText
                    End If
                    dsReport.TableList(GetString(329100)).Rows.Add(objNewExpenseRow)
                Next

                If mblnNoPercent Then
                    dsReport.TableList(GetString(329104)).Rows(dsReport.TableList(GetString(329108)).Rows.Count - 1).Item(GetString(329112)) = AppState.PlaceholderText
                Else
                    dsReport.TableList(GetString(329116)).Rows(dsReport.TableList(GetString(329120)).Rows.Count - 1).Item(GetString(329124)) = Format(dblTripOutstandingCost, AppState.AmountFormat)
                End If
            ElseIf mdblOutstandingPercent <> 0 And AppState.IsCodeExpanded Then
                objNewExpenseRow = dsReport.RecordTable.NewRow()
                objNewExpenseRow(GetString(329128)) = AppState.CodeKey
                If Not mblnNoPercent Then
                    objNewExpenseRow(GetString(329132)) = Format(mdblOutstandingPercent, AppState.AmountFormat)
                    dblTripOutstandingCost = mdblOutstandingPercent
                Else
                    objNewExpenseRow(GetString(329136)) = AppState.PlaceholderText
                End If

                dsReport.TableList(GetString(329140)).Rows.Add(objNewExpenseRow)

                If mblnNoPercent Then
                    dsReport.TableList(GetString(329144)).Rows(dsReport.TableList(GetString(329148)).Rows.Count - 1).Item(GetString(329152)) = AppState.PlaceholderText
                Else
                    dsReport.TableList(GetString(329156)).Rows(dsReport.TableList(GetString(329160)).Rows.Count - 1).Item(GetString(329164)) = Format(dblTripOutstandingCost, AppState.AmountFormat)
                End If
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(329168), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(329172), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the requested-item lines into existing record rows, group by group, starting after
    ''' the fuel item rows. Each group's first line uses the detail layout, and later lines get a
    ''' prefix.
    ''' </summary>
    Private Sub SetExpenseReportItem(ByVal intEnd As Integer, ByRef dtTripExpenses As DataTable)
        Dim blnFirstRow As Boolean
        Dim drNewRow As DataRow
        Dim intRowIndex As Integer = 0

        blnFirstRow = False
        drNewRow = Nothing

        Try
            ' Fuel items already occupy the first record rows, so writing starts at that count.
            ' With 3 fuel items, the first item goes to row 3.
            If dtFuelItems IsNot Nothing Then
                intRowIndex = dtFuelItems.Rows.Count
            End If

            ' intEnd is the number of groups counted in SetRequestedItems. Each group scans the
            ' whole item table for matching lines.
            For intIndex As Integer = 0 To intEnd - 1
                blnFirstRow = True

                For intItem As Integer = 0 To dtTripExpenses.Rows.Count - 1

                    ' Pads RecordTable until it holds at least two rows past intRowIndex. With 3
                    ' rows and index 3 it grows to 5, so both the current row and the extra line
                    ' at index plus one exist.
                    Do While intRowIndex >= dsReport.RecordTable.Rows.Count - 1
                        drNewRow = dsReport.RecordTable.NewRow()
                        dsReport.RecordTable.Rows.Add(drNewRow)
                        drNewRow = Nothing
                    Loop

                    ' The group number was stored as text, and the comparison with the integer
                    ' intIndex converts it.
                    If dtTripExpenses.Rows(intItem).Item(GetString(329176)) = intIndex Then
                        If dtTripExpenses.Rows(intItem).Item(GetString(329180)) = AppState.PlaceholderText Then
                            dsReport.TableList(GetString(329184)).Rows(intRowIndex).Item(GetString(329188)) = dtTripExpenses.Rows(intItem).Item(GetString(329192)).ToString
                            dsReport.TableList(GetString(329196)).Rows(intRowIndex).Item(GetString(329200)) = dtTripExpenses.Rows(intItem).Item(GetString(329204))

                            ' Unless mblnSkipExtraRow is set, a placeholder item gets a second
                            ' line labelled AppState.ImportFileName with a placeholder amount.
                            If Not mblnSkipExtraRow Then
                                intRowIndex += 1
                                dsReport.TableList(GetString(329208)).Rows(intRowIndex).Item(GetString(329212)) = AppState.ImportFileName
                                dsReport.TableList(GetString(329216)).Rows(intRowIndex).Item(GetString(329220)) = AppState.PlaceholderText
                            End If
                        ElseIf blnFirstRow Then
                            dsReport.TableList(GetString(329224)).Rows(intRowIndex).Item(GetString(329228)) = dtTripExpenses.Rows(intItem).Item(GetString(329232)).ToString
                            dsReport.TableList(GetString(329236)).Rows(intRowIndex).Item(GetString(329240)) = Format(Convert.ToDouble(dtTripExpenses.Rows(intItem).Item(GetString(329244))), AppState.AmountFormat)

                            ' When a second amount column is non-zero, the group's first line gets
                            ' a following line labelled AppState.ImportFileName that shows that
                            ' amount.
                            If dtTripExpenses.Rows(intItem).Item(GetString(329248)) <> 0 Then
                                intRowIndex += 1
                                dsReport.TableList(GetString(329252)).Rows(intRowIndex).Item(GetString(329256)) = AppState.ImportFileName
                                dsReport.TableList(GetString(329260)).Rows(intRowIndex).Item(GetString(329264)) = Format(Convert.ToDouble(dtTripExpenses.Rows(intItem).Item(GetString(329268))), AppState.AmountFormat)
                            End If

                            blnFirstRow = False
                        Else
                            dsReport.TableList(GetString(329272)).Rows(intRowIndex).Item(GetString(329276)) = GetString(329280) & dtTripExpenses.Rows(intItem).Item(GetString(329284)).ToString
                            dsReport.TableList(GetString(329288)).Rows(intRowIndex).Item(GetString(329292)) = Format(Convert.ToDouble(dtTripExpenses.Rows(intItem).Item(GetString(329296))), AppState.AmountFormat)
                        End If

                        ' Only matched lines advance the target row. Unmatched items leave it
                        ' unchanged.
                        intRowIndex += 1
                    End If
                Next
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(329300), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(329304), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a working table of requested items, each with a group number, followed by detail
    ''' lines from a per-date query. It then passes the group count to SetExpenseReportItem to write
    ''' them into record rows.
    ''' </summary>
    Private Sub SetRequestedItems()
        Dim dbrItems As SqlClient.SqlDataReader
        Dim dtItems As DataTable
        Dim intItemCount As Integer = 0
        Dim drItem As DataRow
        Dim strCommand As String
        Dim drMiscItem As DataRow
        Dim strMiscCommand As String

        dtItems = New DataTable

        Try
            'Add columns to the datatable
            With dtItems
                .Columns.Add(GetString(329308))
                .Columns.Add(GetString(329312))
                .Columns.Add(GetString(329316))
                .Columns.Add(GetString(329320))
                .Columns.Add(GetString(329324))
            End With

            For intRow As Integer = 0 To dtTripItems.Rows.Count - 1

                ' A True flag means a header line with three formatted amounts plus queried detail
                ' lines. False means a header with placeholders and detail lines without amounts.
                If dtTripItems.Rows(intRow).Item(GetString(329328)) = True Then
                    drItem = dtItems.NewRow
                    ' Header and detail lines share intItemCount as their group number, which
                    ' SetExpenseReportItem matches on.
                    drItem(GetString(329332)) = intItemCount
                    drItem(GetString(329336)) = dtTripItems.Rows(intRow).Item(GetString(329340))
                    drItem(GetString(329344)) = Format(dtTripItems.Rows(intRow).Item(GetString(329348)), AppState.AmountFormat)
                    drItem(GetString(329352)) = Format(dtTripItems.Rows(intRow).Item(GetString(329356)), AppState.AmountFormat)
                    drItem(GetString(329360)) = Format(dtTripItems.Rows(intRow).Item(GetString(329364)), AppState.AmountFormat)
                    dtItems.Rows.Add(drItem)

                    strCommand = GetString(329368) & mstrTripFilter & GetString(329372)

                    With AppState.CurrentCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strCommand
                        .Parameters.AddWithValue(GetString(329376), DateFormatting.FormatDate(CStr(dtTripItems.Rows(intRow).Item(GetString(329380))), False, True, True))

                        'Execute reader
                        dbrItems = .ExecuteReader
                    End With

                    If dbrItems.HasRows Then
                        While dbrItems.Read()
                            If dtTripItems.Rows(intRow).Item(GetString(329384)) = GetString(329388) Then
                                drItem = dtItems.NewRow
                                drItem(GetString(329392)) = intItemCount
                                drItem(GetString(329396)) = GetString(329400) & dbrItems(GetString(329404))
                                drItem(GetString(329408)) = Format(Convert.ToDouble(dbrItems(GetString(329412))), AppState.AmountFormat)
                                ' Detail amount is the item's value times the rate over 100: a
                                ' value of 200 at rate 15 gives 30.
                                drItem(GetString(329416)) = Val(dtTripItems.Rows(intRow).Item(GetString(329420))) * Val(drItem(GetString(329424))) / 100
                                dtItems.Rows.Add(drItem)
                            End If
                        End While
                    End If

                    ' The group number advances once per item, so groups run from 0 to one less
                    ' than the final count, and that count becomes intEnd.
                    intItemCount += 1
                    ' Closed before the next item's query reuses the shared command and
                    ' connection.
                    dbrItems.Close()
                    AppState.CurrentCommand.Dispose()
                Else
                    drMiscItem = dtItems.NewRow
                    drMiscItem(GetString(329428)) = intItemCount
                    drMiscItem(GetString(329432)) = dtTripItems.Rows(intRow).Item(GetString(329436))
                    drMiscItem(GetString(329440)) = ""
                    drMiscItem(GetString(329444)) = AppState.PlaceholderText
                    dtItems.Rows.Add(drMiscItem)

                    drMiscItem = dtItems.NewRow

                    strMiscCommand = GetString(329448) & mstrTripFilter & GetString(329452)

                    With AppState.CurrentCommand
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strMiscCommand
                        .Parameters.AddWithValue(GetString(329456), DateFormatting.FormatDate(CStr(dtTripItems.Rows(intRow).Item(GetString(329460))), False, True, True))

                        'Execute reader
                        dbrItems = .ExecuteReader
                    End With

                    If dbrItems.HasRows Then
                        While dbrItems.Read()
                            If dtTripItems.Rows(intRow).Item(GetString(329464)) = GetString(329468) Then
                                drMiscItem = dtItems.NewRow
                                drMiscItem(GetString(329472)) = intItemCount
                                drMiscItem(GetString(329476)) = GetString(329480) & dbrItems(GetString(329484))
                                drMiscItem(GetString(329488)) = AppState.PlaceholderText
                                drMiscItem(GetString(329492)) = AppState.PlaceholderText
                                dtItems.Rows.Add(drMiscItem)
                            End If
                        End While
                    End If

                    dbrItems.Close()
                    AppState.CurrentCommand.Dispose()
                    intItemCount += 1
                End If

                ' A single matching item sets the flag for the whole report. It is read only after
                ' this loop, so it affects every group.
                If dtTripItems.Rows(intRow).Item(GetString(329496)) = GetString(329500) Then
                    mblnSkipExtraRow = True
                End If
            Next

            SetExpenseReportItem(intItemCount, dtItems)

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(329504), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(329508), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads a row of detail values for the chosen ID into a new DetailTable row, along with the
    ''' commission and credit-card expense. It then edits row 0 columns, looks up a card number
    ''' through objGateway, and hides objects per AppState display flags.
    ''' </summary>
    Private Sub SetCreditCardInfo()
        Dim dblFuel As Double
        Dim objGateway As ZALDETIAPaymentGateway.ASIPG
        Dim pr As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim strCommand As String = ""
        Dim dblMisc As Double

        dblFuel = 0
        ' objGateway is created before the Try, so a failure here is not reported by this method
        ' but by the handler in setReportProperties.
        objGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try
            ' Task, then assignment. Any other case queries by the power unit ID, even when it is
            ' zero.
            If mintTaskID > 0 Then
                strCommand = GetString(329512) & mintTaskID
            ElseIf mintAssignmentID > 0 Then
                strCommand = GetString(329516) & mintAssignmentID
            Else
                strCommand = GetString(329520) & mintPowerUnitID
            End If

            dsReport.TableList(GetString(329524)).Rows.Clear()

            mcmdCreditCard = New SqlClient.SqlCommand(strCommand, AppState.DbConnection)
            ' Kept in fields and closed below before AppState.CurrentCommand runs on the same
            ' connection.
            mdrCreditCard = mcmdCreditCard.ExecuteReader

            If mdrCreditCard.HasRows Then
                ' The first Read positions on row one, which supplies the detail values. The Do
                ' loop then handles that same row before calling Read again, so no row is skipped.
                mdrCreditCard.Read()

                'Create a new row
                mdrDetail = dsReport.DetailTable.NewRow

                mdrDetail(GetString(329528)) = mdrCreditCard(GetString(329532))
                mdrDetail(GetString(329536)) = mdrCreditCard(GetString(329540))
                mdrDetail(GetString(329544)) = mdrCreditCard(GetString(329548))
                mdrDetail(GetString(329552)) = mdrCreditCard(GetString(329556))
                mdrDetail(GetString(329560)) = mdrCreditCard(GetString(329564))
                mdrDetail(GetString(329568)) = mdrCreditCard(GetString(329572))
                mdrDetail(GetString(329576)) = mdrCreditCard(GetString(329580))
                mdrDetail(GetString(329584)) = mdrCreditCard(GetString(329588))
                mdrDetail(GetString(329592)) = mdrCreditCard(GetString(329596))
                mdblCommissionPercent = mdrCreditCard(GetString(329600))
                mdblCreditCardExpense = Val(mdrCreditCard(GetString(329604)))
                mblnFixedCommission = mdrCreditCard(GetString(329608))

                dblMisc = 0
                ' Sums a value over rows whose flag is True, while dblMisc keeps only the last
                ' row's value. Rows with flags True, False, True and values 10, 5, 20 give 30.
                Do
                    If mdrCreditCard(GetString(329612)) = True Then dblFuel += mdrCreditCard(GetString(329616))
                    dblMisc = mdrCreditCard(GetString(329620))
                Loop While mdrCreditCard.Read

                ' A non-zero sum is shown formatted. Otherwise a positive dblMisc shows the
                ' placeholder, and anything else shows a fixed text.
                If dblFuel <> 0 Then
                    mdrDetail(GetString(329624)) = Format(dblFuel, AppState.AmountFormat)
                ElseIf dblMisc > 0 Then
                    mdrDetail(GetString(329628)) = AppState.PlaceholderText
                Else
                    mdrDetail(GetString(329632)) = GetString(329636)
                End If

                dsReport.DetailTable.Rows.Add(mdrDetail)
            End If

            mdrCreditCard.Close()

            ' Each text object shows a date in AppState.ReportDateFormat, a fixed separator and a
            ' time from DateFormatting.FormatDateTime, all read from row 0.
            objReport.FindTextObject(GetString(329640), rptDocument).Text = Format(dsReport.TableList(GetString(329644)).Rows(0).Item(GetString(329648)), AppState.ReportDateFormat) & GetString(329652) & DateFormatting.FormatDateTime(CDate(dsReport.TableList(GetString(329656)).Rows(0).Item(GetString(329660))), True)
            objReport.FindTextObject(GetString(329664), rptDocument).Text = Format(dsReport.TableList(GetString(329668)).Rows(0).Item(GetString(329672)), AppState.ReportDateFormat) & GetString(329676) & DateFormatting.FormatDateTime(CDate(dsReport.TableList(GetString(329680)).Rows(0).Item(GetString(329684))), True)

            ' Each pass repeats four substring removals on columns of row 0. Replace strips every
            ' occurrence at once, so the result does not depend on the number of passes.
            For intIndex As Integer = 0 To dsReport.TableList(GetString(329688)).Rows(0).Item(GetString(329692)).ToString.Length - 1
                If dsReport.TableList(GetString(329696)).Rows(0).Item(GetString(329700)).ToString.Contains(GetString(329704)) Then
                    dsReport.TableList(GetString(329708)).Rows(0).Item(GetString(329712)) = dsReport.TableList(GetString(329716)).Rows(0).Item(GetString(329720)).ToString.Replace(GetString(329724), "")
                End If
                If dsReport.TableList(GetString(329728)).Rows(0).Item(GetString(329732)).ToString.Contains(GetString(329736)) Then
                    dsReport.TableList(GetString(329740)).Rows(0).Item(GetString(329744)) = dsReport.TableList(GetString(329748)).Rows(0).Item(GetString(329752)).ToString.Replace(GetString(329756), "")
                End If
                If dsReport.TableList(GetString(329760)).Rows(0).Item(GetString(329764)).ToString.StartsWith(GetString(329768)) Then
                    dsReport.TableList(GetString(329772)).Rows(0).Item(GetString(329776)) = dsReport.TableList(GetString(329780)).Rows(0).Item(GetString(329784)).ToString.Replace(GetString(329788), "")
                End If
                If dsReport.TableList(GetString(329792)).Rows(0).Item(GetString(329796)).ToString.Equals(GetString(329800)) Then
                    dsReport.TableList(GetString(329804)).Rows(0).Item(GetString(329808)) = dsReport.TableList(GetString(329812)).Rows(0).Item(GetString(329816)).ToString.Replace(GetString(329820), "")
                End If
            Next

            With AppState.CurrentCommand
                ' A command text is chosen by ID kind and run on the shared
                ' AppState.CurrentCommand, with the reader kept in AppState.ActiveReader.
                strCommand = GetString(329824)

                If mintTaskID > 0 Then
                    strCommand = strCommand & GetString(329828) & mintTaskID & GetString(329832)
                ElseIf mintAssignmentID > 0 Then
                    strCommand = strCommand & GetString(329836) & mintAssignmentID & GetString(329840)
                ElseIf mintPowerUnitID > 0 Then
                    strCommand = strCommand & GetString(329844) & mintPowerUnitID & GetString(329848)
                End If

                .CommandText = strCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text

                AppState.ActiveReader = .ExecuteReader
            End With

            If AppState.ActiveReader.HasRows Then
                AppState.ActiveReader.Read()
                ' The comparison ignores case. On a match, two values are combined into one
                ' column, and a positive ID column fetches the card number through objGateway with
                ' no customer ID.
                If UCase(AppState.ActiveReader(GetString(329856))) = UCase(GetString(329860)) Then
                    dsReport.TableList(GetString(329864)).Rows(0).Item(GetString(329868)) = AppState.ActiveReader(GetString(329872)) & GetString(329876) & AppState.ActiveReader(GetString(329880)) & GetString(329884)
                    If Val(AppState.ActiveReader(GetString(329888))) > 0 Then
                        pr = objGateway.GetPaymentID(CInt(Val(AppState.ActiveReader(GetString(329892)))), Nothing)
                        dsReport.TableList(GetString(329896)).Rows(0).Item(GetString(329900)) = pr.CardNumber
                    Else
                        dsReport.TableList(GetString(329904)).Rows(0).Item(GetString(329908)) = ""
                    End If
                Else
                    dsReport.TableList(GetString(329912)).Rows(0).Item(GetString(329916)) = AppState.ActiveReader(GetString(329920))
                    dsReport.TableList(GetString(329924)).Rows(0).Item(GetString(329928)) = AppState.ActiveReader(GetString(329932))
                End If
            End If
            ' Closes the shared reader before SetReportTitleLabels or later steps issue commands
            ' on the connection.
            AppState.ActiveReader.Close()

            ' A DBNull column in row 0 hides the matching label and field pair, and any other
            ' value shows them.
            If IsDBNull(dsReport.TableList(GetString(329936)).Rows(0).Item(GetString(329940))) Then
                objReport.FindTextObject(GetString(329944), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindFieldObject(GetString(329948), rptDocument).ObjectFormat.EnableSuppress = True
            Else
                objReport.FindTextObject(GetString(329952), rptDocument).ObjectFormat.EnableSuppress = False
                objReport.FindFieldObject(GetString(329956), rptDocument).ObjectFormat.EnableSuppress = False
            End If

            ' Each AppState display flag equal to 0 hides its section. The signature box loses its
            ' visible border because its color is set to transparent.
            If AppState.ShowFolioNumber = 0 Then
                dsReport.TableList(GetString(329960)).Rows(0).Item(GetString(329964)) = ""
                objReport.FindTextObject(GetString(329968), rptDocument).ObjectFormat.EnableSuppress = True
            End If

            If AppState.ShowGuestSignature = 0 Then
                objReport.FindTextObject(GetString(329972), rptDocument).ObjectFormat.EnableSuppress = True
                rptDocument.ReportDefinition.ReportObjects(GetString(329976)).Border.BorderColor = Color.Transparent
            End If

            If AppState.ShowDeskClerk = 0 Then
                dsReport.TableList(GetString(329980)).Rows(0).Item(GetString(329984)) = ""
                dsReport.TableList(GetString(329988)).Rows(0).Item(GetString(329992)) = ""
                objReport.FindTextObject(GetString(329996), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(330000), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindFieldObject(GetString(330004), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindFieldObject(GetString(330008), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(330012), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindTextObject(GetString(330016), rptDocument).ObjectFormat.EnableSuppress = True
            End If

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(330020), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330024), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the logo table and lays out the header. The logo is collapsed to zero size and four
    ''' text objects sit at 60 twips, unless the first row has a value.
    ''' </summary>
    Private Sub SetReportTitleLabels()
        Dim strTitleCommand As String = ""

        Try
            strTitleCommand = GetString(330028)

            ' DataAdapter.Fill adds rows to those already present, so the table is cleared first
            ' to keep a single copy.
            dsReport.TableList(GetString(330032)).Rows.Clear()

            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strTitleCommand, AppState.DbConnection)

            'Fill the datasets
            AppState.SqlAdapter.Fill(dsReport, GetString(330036))

            AppState.SqlAdapter.Dispose()

            objReport.FindBlobFieldObject(GetString(330040), rptDocument).Width = 0
            objReport.FindBlobFieldObject(GetString(330044), rptDocument).Height = 0

            'Reset all column left sides
            objReport.FindTextObject(GetString(330048), rptDocument).Left = 60
            objReport.FindTextObject(GetString(330052), rptDocument).Left = 60
            objReport.FindTextObject(GetString(330056), rptDocument).Left = 60
            objReport.FindTextObject(GetString(330060), rptDocument).Left = 60

            ' With a value, the logo becomes 1440 by 1215 twips, which is 1 inch by about 0.84
            ' inch. The texts move to 1560, which is 1440 plus 120.
            If Len(dsReport.TableList(GetString(330064)).Rows(0).Item(GetString(330068)).ToString) > 0 Then
                objReport.FindBlobFieldObject(GetString(330072), rptDocument).Width = 1440
                objReport.FindBlobFieldObject(GetString(330076), rptDocument).Height = 1215

                objReport.FindTextObject(GetString(330080), rptDocument).Left = 1560
                objReport.FindTextObject(GetString(330084), rptDocument).Left = 1560
                objReport.FindTextObject(GetString(330088), rptDocument).Left = 1560
                objReport.FindTextObject(GetString(330092), rptDocument).Left = 1560
            End If

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(330096), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330100), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a multi-part query text for the chosen ID and fills dtTripPayments with its result.
    ''' The task form has three parts, and the assignment and power unit forms have two.
    ''' </summary>
    Private Sub SetTripFluidsReq()
        Dim daPayments As SqlClient.SqlDataAdapter
        Dim strWhere As String
        Dim strMemo As String = ""

        strWhere = ""
        daPayments = Nothing

        Try
            ' With AppState.CodeFlags equal to 1, each part gets a filter on
            ' AppState.ReferenceDate. Otherwise there is no date filter.
            If AppState.CodeFlags = 1 Then
                strWhere = GetString(330104) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString(330108)
            Else
                strWhere = ""
            End If

            If mintTaskID > 0 Then
                ' The literal 4 is placed in the first part's text, between fixed fragments.
                strMemo = GetString(330112) & mintTaskID & GetString(330116) & 4 & GetString(330120) & strWhere

                ' When AppState.IncludeAll is False, each part gets an extra fixed fragment.
                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330124)
                End If
                strMemo += GetString(330128)
                '-----------------------------------------
                strMemo += GetString(330132) & mintTaskID & GetString(330136) & strWhere

                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330140)
                End If
                strMemo += GetString(330144)
                '-----------------------------------------
                strMemo += GetString(330148) & AppState.AppName & GetString(330152) & mintTaskID & GetString(330156) & strWhere & GetString(330160)

            ElseIf mintAssignmentID > 0 Then
                strMemo = GetString(330164) & mintAssignmentID & GetString(330168) & 4 & GetString(330172) & strWhere

                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330176)
                End If
                strMemo += GetString(330180)
                '-----------------------------------------
                strMemo += GetString(330184) & mintAssignmentID & GetString(330188) & strWhere

                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330192)
                End If
            Else
                ' A plain Else, so the power unit form runs even when its ID is zero.
                strMemo = GetString(330196) & mintPowerUnitID & GetString(330200) & 4 & GetString(330204) & strWhere

                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330208)
                End If
                strMemo += GetString(330212)
                '-----------------------------------------
                strMemo += GetString(330216) & mintPowerUnitID & GetString(330220) & strWhere

                If (Not AppState.IncludeAll) Then
                    strMemo += GetString(330224)
                End If
            End If

            dtTripPayments = New DataTable

            dtTripPayments.Rows.Clear()

            daPayments = New SqlClient.SqlDataAdapter(strMemo, AppState.DbConnection)
            ' Fill creates the table's columns from the result set, so dtTripPayments takes
            ' whatever columns the query returns.
            daPayments.Fill(dtTripPayments)
            daPayments.Dispose()
        Catch ex As SqlClient.SqlException
            ' SQL failures report the full query text and all three IDs.
            AppState.HandleError(mstrClassName & GetString(330228), ex.Message, strMemo & GetString(330232) & mintPowerUnitID & GetString(330236) & mintAssignmentID & GetString(330240) & mintTaskID)
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330244), ex.Message, "")
        Finally
            If Not daPayments Is Nothing Then
                daPayments = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills dtTripItems from a query chosen by ID kind. Only the task form adds the reference-date
    ''' filter when AppState.CodeFlags equals 1.
    ''' </summary>
    Private Sub SetTripNotes()
        Dim strCommand As String = ""

        Try
            If mintTaskID > 0 Then
                strCommand = GetString(330248) & mintTaskID & GetString(330252)

                If AppState.CodeFlags = 1 Then
                    strCommand += GetString(330256) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString(330260)
                End If

            ElseIf mintAssignmentID > 0 Then
                strCommand = GetString(330264) & mintAssignmentID & GetString(330268)
            Else
                strCommand = GetString(330272) & mintPowerUnitID & GetString(330276)
            End If

            dtTripItems = New DataTable

            dtTripItems.Rows.Clear()

            ' Fill adds the result's columns and rows to the new table, which SetRequestedItems
            ' and PopulateTransactionRows then read.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtTripItems)

            AppState.SqlAdapter.Dispose()

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(330280), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330284), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the period rows into dtPercent, sets mstrTripFilter, and sums mdblPercentDiff. For
    ''' tasks without stops and with AppState.CodeFlags equal to 1, periods ending before the
    ''' reference date are kept and the first later one is replaced by a query result.
    ''' </summary>
    Private Sub SetTripPercentage()
        Dim blnEstimate As Boolean
        Dim blnStopDateFound As Boolean = False
        Dim daStops As SqlClient.SqlDataAdapter
        Dim dtStart As Date
        Dim dtEnd As Date
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        Dim strMemo As String

        Try
            ' Reset before summing so repeated runs don't accumulate.
            mdblPercentDiff = 0

            'Figure out if the trip percentages should be setup based on task, assignment or power unit
            If mintTaskID > 0 Then
                strMemo = GetString(330288) & mintTaskID

                ' The query's text result is converted with CBool, and that value decides stops
                ' mode for tasks.
                mblnUseStops = CBool(DatabaseModule.QueryString(strMemo))

                If mblnUseStops Then
                    strMemo = GetString(330292) & mintTaskID
                Else
                    strMemo = GetString(330296) & mintTaskID

                    If AppState.CodeFlags = 1 Then
                        ' Loads the stop rows. dt2 gets the same columns through Clone, so the
                        ' rows imported into it and the rows filled into it line up.
                        daStops = New SqlClient.SqlDataAdapter(strMemo, AppState.DbConnection)
                        daStops.Fill(dt1)
                        dt2 = dt1.Clone
                        For i As Integer = 0 To dt1.Rows.Count - 1
                            dtStart = dt1.Rows(i).Item(GetString(330300))
                            dtEnd = dt1.Rows(i).Item(GetString(330304))

                            ' Set as soon as any row is seen, so the generic reload below is
                            ' skipped even when every stop ended before the reference date.
                            blnStopDateFound = True

                            ' A stop ending before AppState.ReferenceDate is copied unchanged into
                            ' dt2.
                            If dtEnd < AppState.ReferenceDate Then
                                dt2.ImportRow(dt1.Rows(i))
                                dt2.AcceptChanges()
                            Else
                                blnEstimate = dt1.Rows(i).Item(GetString(330308))

                                ' The estimate flag is placed into the query text as its Boolean
                                ' text. The dates go in as four parameters, two formatted strings
                                ' and two Date values.
                                strMemo = GetString(330312) & blnEstimate & GetString(330316) & mintTaskID & GetString(330320)

                                daStops = Nothing

                                daStops = New SqlClient.SqlDataAdapter

                                daStops.SelectCommand = New SqlClient.SqlCommand(strMemo, AppState.DbConnection)

                                With daStops.SelectCommand.Parameters
                                    .Clear()
                                    .AddWithValue(GetString(330324), DateFormatting.FormatDate(CStr(dtStart), False, True, True))
                                    .AddWithValue(GetString(330328), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                                    .AddWithValue(GetString(330332), dtStart.Date)
                                    .AddWithValue(GetString(330336), AppState.ReferenceDate.Date)
                                End With

                                ' Fill adds the query's rows after those already imported into
                                ' dt2, and Exit For ignores any later stops.
                                daStops.Fill(dt2)

                                daStops.Dispose()
                                dt2.AcceptChanges()
                                Exit For
                            End If
                        Next

                        dtPercent = New DataTable

                        dtPercent = dt2
                    End If

                    ' The suffix is used by the reload below, which runs only while
                    ' blnStopDateFound is False.
                    strMemo = strMemo & GetString(330340)
                End If

                mstrTripFilter = GetString(330344) & mintTaskID
            ElseIf mintAssignmentID > 0 Then
                strMemo = GetString(330348) & mintAssignmentID
                mstrTripFilter = GetString(330352) & mintAssignmentID
            Else
                strMemo = GetString(330356) & mintPowerUnitID
                mstrTripFilter = GetString(330360) & mintPowerUnitID
            End If

            ' Runs for assignments, power units, stops mode, and tasks where no stop rows were
            ' seen.
            If Not blnStopDateFound Then
                dtPercent = New DataTable
                dtPercent.Rows.Clear()

                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strMemo, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtPercent)
                AppState.SqlAdapter.Dispose()
            End If

            For index As Integer = 0 To dtPercent.Rows.Count - 1
                ' Sums, for flagged rows, one column minus another, rounded per row. Rows giving
                ' 100 minus 80 and 50 minus 50 add up to 20.
                If dtPercent.Rows(index).Item(GetString(330364)) = True Then mdblPercentDiff += Val(Format(Val(dtPercent.Rows(index).Item(GetString(330368))) - Val(dtPercent.Rows(index).Item(GetString(330372))), AppState.AmountFormat))
            Next
        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(330376), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330380), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the main record rows in five Try blocks: periods, fuel items and item totals,
    ''' payments, extra payments when AppState.IncludeAll is True, and totals. Each block has its
    ''' own handler, so a failure keeps earlier rows and still lets later blocks run.
    ''' </summary>
    Public Sub PopulateTransactionRows()
        Dim dblMiscPayments, dblItemOther, dblItemFee, dblItemOtherFee, dblNonPercent As Double
        Dim intPaidCount, intUnpaidCount, intItemCount, intOtherCount, intPercentCount, intNonPercentCount As Integer
        Dim alPaymentIds As ArrayList
        Dim dblItemTotal, dblPaidTotal, dblPercentTotal, dblPercentFee, dblPercentAmount As Double
        Dim dtStartDate, dtEndDate As Date
        Dim intRow As Integer = 0
        Dim intPaymentCount As Integer
        Dim intPaymentID, intCustomerID As Integer
        Dim intTargetRow As Integer = 0
        Dim intRowLimit As Integer = 0

        intPaymentCount = 0
        dblPercentTotal = 0
        dblItemTotal = 0
        dblPaidTotal = 0
        dblPercentFee = 0
        dblPercentAmount = 0

        Dim objGateway As ZALDETIAPaymentGateway.ASIPG = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim pr As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim objCheckIn As CheckInInfoLoader
        Dim strItemName, strPayment As String
        Dim strPaymentIds As String = ""
        Dim strAllPaymentIds As String = ""
        strItemName = ""

        Dim drRow As DataRow
        Dim drFuel As DataRow
        Dim drPayment As DataRow
        Dim cmdPayments As SqlClient.SqlCommand
        Dim drPayments As SqlClient.SqlDataReader
        Dim strWhere, strCommand As String
        Dim drExtra As DataRow
        Dim drDetail As DataRow
        Dim intLength As Integer

        Try
            dsReport.TableList(GetString(330384)).Rows.Clear()
            alPaymentIds = New ArrayList

            ' One record row per percent period, carrying its date text, payment IDs and amounts.
            For intRow = 0 To dtPercent.Rows.Count - 1
                drRow = dsReport.RecordTable.NewRow

                ' The date text is a single date when the formatted start and end are equal,
                ' otherwise a range. In stops mode each end also shows a time.
                If Not mblnUseStops Then
                    If DateFormatting.FormatDate(CStr(dtPercent.Rows(intRow).Item(GetString(330388))), False, True, True).Equals(DateFormatting.FormatDate(CStr(dtPercent.Rows(intRow).Item(GetString(330392))), False, True, True)) Then
                        drRow(GetString(330396)) = Format(dtPercent.Rows(intRow).Item(GetString(330400)), AppState.ReportDateFormat)
                    Else
                        drRow(GetString(330404)) = Format(dtPercent.Rows(intRow).Item(GetString(330408)), AppState.ReportDateFormat) & GetString(330412) & Format(dtPercent.Rows(intRow).Item(GetString(330416)), AppState.ReportDateFormat)
                    End If
                Else
                    dtStartDate = CDate(dtPercent.Rows(intRow).Item(GetString(330420)))
                    dtEndDate = CDate(dtPercent.Rows(intRow).Item(GetString(330424)))
                    drRow(GetString(330428)) = Format(dtStartDate, AppState.ReportDateFormat) & GetString(330432) & DateFormatting.FormatDateTime(dtStartDate, False) & GetString(330436) & Format(dtEndDate, AppState.ReportDateFormat) & GetString(330440) & DateFormatting.FormatDateTime(dtEndDate, False)
                End If

                If Not mblnUseStops Then
                    objCheckIn = New CheckInInfoLoader
                    ' Payment IDs for the period come from CheckInInfoLoader. Two substrings are
                    ' removed before the list is added to the row's date text.
                    strPaymentIds = objCheckIn.GetPaymentIdList(mintTaskID, mintAssignmentID, CDate(dtPercent.Rows(intRow).Item(GetString(330444))), CDate(dtPercent.Rows(intRow).Item(GetString(330448))))
                    If strPaymentIds <> "" Then
                        strPaymentIds = strPaymentIds.Trim()
                        strPaymentIds = strPaymentIds.Replace(GetString(330452), "")
                        strPaymentIds = strPaymentIds.Replace(GetString(330456), "")

                        If DateFormatting.FormatDate(CStr(dtPercent.Rows(intRow).Item(GetString(330460))), False, True, True).Equals(DateFormatting.FormatDate(CStr(dtPercent.Rows(intRow).Item(GetString(330464))), False, True, True)) Then
                            drRow(GetString(330468)) = Format(dtPercent.Rows(intRow).Item(GetString(330472)), AppState.ReportDateFormat) & GetString(330476) & strPaymentIds
                        Else
                            drRow(GetString(330480)) = Format(dtPercent.Rows(intRow).Item(GetString(330484)), AppState.ReportDateFormat) & GetString(330488) & Format(dtPercent.Rows(intRow).Item(GetString(330492)), AppState.ReportDateFormat) & GetString(330496) & strPaymentIds
                        End If

                        ' ArrayList.Contains matches whole strings, so an identical list from
                        ' another period is added to strAllPaymentIds only once.
                        If Not alPaymentIds.Contains(strPaymentIds) Then
                            strAllPaymentIds = strAllPaymentIds & GetString(330500) & strPaymentIds
                            alPaymentIds.Add(strPaymentIds)
                        End If
                    End If
                    objCheckIn = Nothing
                End If

                If dtPercent.Rows(intRow).Item(GetString(330504)) = True Then
                    drRow(GetString(330508)) = Format(dtPercent.Rows(intRow).Item(GetString(330512)), AppState.AmountFormat)
                    dblPercentAmount = dblPercentAmount + Val(drRow(GetString(330516)))
                    drRow(GetString(330520)) = Format(dtPercent.Rows(intRow).Item(GetString(330524)), AppState.AmountFormat)
                    dblPercentFee = dblPercentFee + Val(drRow(GetString(330528)))
                    ' Rounded at each step. A running 100.00 plus a formatted 50.00 plus 5 gives
                    ' 155.00.
                    dblPercentTotal = Val(Format(dblPercentTotal + CDbl(Format(dtPercent.Rows(intRow).Item(GetString(330532)), AppState.AmountFormat)) + dtPercent.Rows(intRow).Item(GetString(330536)), AppState.AmountFormat))
                    intPercentCount += 1
                Else
                    ' Unflagged periods count toward dblNonPercent and show placeholders in both
                    ' amount columns.
                    dblNonPercent += dtPercent.Rows(intRow).Item(GetString(330540))
                    intNonPercentCount += 1
                    drRow(GetString(330544)) = AppState.PlaceholderText
                    drRow(GetString(330548)) = AppState.PlaceholderText
                End If

                ' Recomputed on every row, so the final value uses the full sum: 200 at a 10
                ' percent commission gives 20.00. The write needs DetailTable row 0 from
                ' SetCreditCardInfo.
                dblTripTotalPercent = dblPercentAmount * mdblCommissionPercent / 100
                dsReport.DetailTable.Rows(0).Item(GetString(330552)) = Format(dblTripTotalPercent, AppState.AmountFormat)
                dsReport.RecordTable.Rows.Add(drRow)
            Next

            ' After the loop intRow equals the period count, so intRow minus 1 is the last row.
            ' With no periods intRow stays 0, and the lookup fails into the handler below.
            If intPercentCount = 0 And dblPercentAmount = 0 And intNonPercentCount > 0 Then
                dsReport.RecordTable.Rows(intRow - 1).Item(GetString(330556)) = AppState.PlaceholderText
            Else
                dsReport.RecordTable.Rows(intRow - 1).Item(GetString(330560)) = Format(dblPercentAmount, AppState.AmountFormat)
            End If
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330564), ex.ToString, "")
        End Try

        Try
            ' The number of period rows. Fuel item rows within this count reuse existing record
            ' rows, and later ones are added as new rows.
            intRowLimit = intRow

            If dtFuelItems IsNot Nothing Then
                ' Fuel amounts are negated on the way in: 25 shows as -25.00 and lowers
                ' dblItemTotal by 25.
                For intFuelRow As Integer = 0 To dtFuelItems.Rows.Count - 1
                    If dtFuelItems.Rows(intFuelRow).Item(GetString(330568)) = True Then
                        If intFuelRow < intRowLimit Then
                            dsReport.RecordTable.Rows(intFuelRow).Item(GetString(330572)) = dtFuelItems.Rows(intFuelRow).Item(GetString(330576))
                            dsReport.RecordTable.Rows(intFuelRow).Item(GetString(330580)) = Format(Val(dtFuelItems.Rows(intFuelRow).Item(GetString(330584))) * -1, AppState.AmountFormat)
                            dblItemTotal = dblItemTotal + Val(dtFuelItems.Rows(intFuelRow).Item(GetString(330588))) * -1
                            intTargetRow += 1
                        Else
                            drFuel = dsReport.RecordTable.NewRow
                            drFuel(GetString(330592)) = dtFuelItems.Rows(intFuelRow).Item(GetString(330596))
                            drFuel(GetString(330600)) = Format(Val(dtFuelItems.Rows(intFuelRow).Item(GetString(330604))) * -1, AppState.AmountFormat)
                            dblItemTotal = dblItemTotal + Val(dtFuelItems.Rows(intFuelRow).Item(GetString(330608))) * -1
                            dsReport.RecordTable.Rows.Add(drFuel)
                        End If
                    ElseIf intFuelRow < intRowLimit Then
                        dsReport.RecordTable.Rows(intFuelRow).Item(GetString(330612)) = dtFuelItems.Rows(intFuelRow).Item(GetString(330616))
                        dsReport.RecordTable.Rows(intFuelRow).Item(GetString(330620)) = AppState.PlaceholderText
                        intTargetRow += 1
                    Else
                        drFuel = dsReport.RecordTable.NewRow
                        drFuel(GetString(330624)) = dtFuelItems.Rows(intFuelRow).Item(GetString(330628))
                        drFuel(GetString(330632)) = AppState.PlaceholderText
                        dsReport.RecordTable.Rows.Add(drFuel)
                    End If
                Next
            End If

            ' Flagged items add to the item total and fee, while the others add to separate sums
            ' used only in the placeholder test further down.
            For intRow = 0 To dtTripItems.Rows.Count - 1
                If dtTripItems.Rows(intRow).Item(GetString(330636)) = True Then
                    dblItemTotal = dblItemTotal + Val(Format(dtTripItems.Rows(intRow).Item(GetString(330640)), AppState.AmountFormat))
                    dblItemFee = dblItemFee + Val(Format(dtTripItems.Rows(intRow).Item(GetString(330644)), AppState.AmountFormat))
                    intItemCount += 1
                Else
                    dblItemOther = dblItemOther + Val(Format(dtTripItems.Rows(intRow).Item(GetString(330648)), AppState.AmountFormat))
                    dblItemOtherFee = dblItemOtherFee + Val(Format(dtTripItems.Rows(intRow).Item(GetString(330652)), AppState.AmountFormat))
                    intOtherCount += 1
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330656), ex.ToString, "")
        End Try

        Try
            ' Payment rows fill existing record rows from index 0 upward, and once those run out
            ' they are added as new rows.
            intRowLimit = dsReport.RecordTable.Rows.Count
            intTargetRow = 0
            intPaymentCount = dtTripPayments.Rows.Count

            For intRow = 0 To dtTripPayments.Rows.Count - 1
                If intRow < intRowLimit Then
                    If Not IsDBNull(dtTripPayments.Rows(intRow).Item(GetString(330660))) Then
                        ' The name comes from AppState.ConfigNameMap by ID. An empty result falls
                        ' back to a text column of the payment row.
                        strItemName = AppState.ConfigNameMap(CInt(dtTripPayments.Rows(intRow).Item(GetString(330664))))
                    Else
                        strItemName = ""
                    End If

                    If strItemName = "" Then strItemName = CStr(dtTripPayments.Rows(intRow).Item(GetString(330668)))

                    ' Rows whose type column is 1 get a fixed prefix before the name.
                    If Val(dtTripPayments.Rows(intRow).Item(GetString(330672))) <> 1 Then
                        dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330676)) = strItemName
                    Else
                        dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330680)) = GetString(330684) & strItemName
                    End If

                    strPayment = ""
                    intPaymentID = CInt(dtTripPayments.Rows(intRow).Item(GetString(330688)))
                    intCustomerID = CInt(dtTripPayments.Rows(intRow).Item(GetString(330692)))
                    ' A positive payment ID is looked up through objGateway. When the error code
                    ' is 0, the masked card number, plus any authentication code, is added to the
                    ' row name.
                    If intPaymentID > 0 Then
                        pr = objGateway.GetPaymentID(intPaymentID, intCustomerID)
                        If pr.ErrorCode = 0 Then
                            strPayment = SalesHelpers.MaskText(pr.CardNumber, True, False)
                            If pr.AuthenticationCode <> "" Then
                                strPayment = strPayment & GetString(330696) & pr.AuthenticationCode & GetString(330700)
                            End If
                        End If
                    End If

                    If strPayment <> "" Then
                        dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330704)) = dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330708)) & GetString(330712) & strPayment
                    End If

                    If dtTripPayments.Rows(intTargetRow).Item(GetString(330716)) = True Then
                        dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330720)) = Format(dtTripPayments.Rows(intRow).Item(GetString(330724)), AppState.AmountFormat)

                        ' Type 1 rows also fill a second column and add to mdblAdjustmentTotal
                        ' instead of dblPaidTotal.
                        If Val(dtTripPayments.Rows(intRow).Item(GetString(330728))) <> 1 Then
                            dblPaidTotal += dtTripPayments.Rows(intRow).Item(GetString(330732))
                        Else
                            dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330736)) = Format(dtTripPayments.Rows(intRow).Item(GetString(330740)), AppState.AmountFormat)
                            mdblAdjustmentTotal = mdblAdjustmentTotal + CDbl(Format(dtTripPayments.Rows(intRow).Item(GetString(330744)), AppState.AmountFormat))
                        End If

                        intPaidCount += 1
                    Else
                        ' Unpaid rows other than type 1 add to dblMiscPayments, and every unpaid
                        ' row shows a placeholder amount.
                        If Val(dtTripPayments.Rows(intRow).Item(GetString(330748))) <> 1 Then
                            dblMiscPayments = dblMiscPayments + Val(dtTripPayments.Rows(intRow).Item(GetString(330752)))
                        End If

                        intUnpaidCount += 1
                        dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330756)) = AppState.PlaceholderText
                    End If
                    dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330760)) = Format(dtTripPayments.Rows(intRow).Item(GetString(330764)), AppState.ReportDateFormat)

                    intTargetRow += 1
                Else
                    drPayment = dsReport.RecordTable.NewRow

                    If Not IsDBNull(dtTripPayments.Rows(intRow).Item(GetString(330768))) Then
                        strItemName = AppState.ConfigNameMap(CInt(dtTripPayments.Rows(intRow).Item(GetString(330772))))
                    Else
                        strItemName = ""
                    End If

                    If strItemName <> "" Then
                        drPayment(GetString(330776)) = strItemName
                    Else
                        drPayment(GetString(330780)) = dtTripPayments.Rows(intRow).Item(GetString(330784))
                    End If

                    strPayment = ""
                    intPaymentID = CInt(dtTripPayments.Rows(intRow).Item(GetString(330788)))
                    intCustomerID = CInt(dtTripPayments.Rows(intRow).Item(GetString(330792)))
                    If intPaymentID > 0 Then
                        pr = objGateway.GetPaymentID(intPaymentID, intCustomerID)
                        If pr.ErrorCode = 0 Then
                            strPayment = SalesHelpers.MaskText(pr.CardNumber, True, False)
                            If pr.AuthenticationCode <> "" Then
                                strPayment = strPayment & GetString(330796) & pr.AuthenticationCode & GetString(330800)
                            End If
                        End If
                    End If

                    If strPayment <> "" Then
                        ' For appended rows, the authorize status decides the name layout.
                        ' Authorized rows get a prefix and stay out of both totals.
                        If dtTripPayments.Rows(intRow).Item(GetString(330804)) <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized Then
                            drPayment(GetString(330808)) = strItemName & GetString(330812) & strPayment
                        Else
                            drPayment(GetString(330816)) = GetString(330820) & strItemName & GetString(330824) & strPayment
                        End If
                    End If

                    If dtTripPayments.Rows(intRow).Item(GetString(330828)) = True Then
                        drPayment(GetString(330832)) = Format(dtTripPayments.Rows(intRow).Item(GetString(330836)), AppState.AmountFormat)
                        If dtTripPayments.Rows(intRow).Item(GetString(330840)) <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized Then
                            dblPaidTotal += dtTripPayments.Rows(intRow).Item(GetString(330844))
                        End If
                    Else
                        If dtTripPayments.Rows(intRow).Item(GetString(330848)) <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized Then
                            dblMiscPayments = dblMiscPayments + Val(dtTripPayments.Rows(intRow).Item(GetString(330852)))
                        End If
                        drPayment(GetString(330856)) = AppState.PlaceholderText
                    End If
                    drPayment(GetString(330860)) = Format(dtTripPayments.Rows(intRow).Item(GetString(330864)), AppState.ReportDateFormat)

                    dsReport.RecordTable.Rows.Add(drPayment)
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(330868), ex.ToString, "")
        End Try

        Try
            ' Runs only when AppState.IncludeAll is True. Writing starts at the payment count:
            ' with 4 payments and 6 record rows, rows 4 and 5 are overwritten and the rest are
            ' appended.
            If AppState.IncludeAll Then
                strCommand = ""
                strWhere = ""

                If AppState.CodeFlags = 1 Then
                    strWhere = GetString(330872) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString(330876)
                Else
                    strWhere = ""
                End If

                If mintTaskID > 0 Then
                    strCommand = GetString(330880) & mintTaskID & GetString(330884) & 1 & GetString(330888) & strWhere & GetString(330892)
                    strCommand = strCommand & GetString(330896) & mintTaskID & GetString(330900) & strWhere & GetString(330904)
                ElseIf mintAssignmentID > 0 Then
                    strCommand = GetString(330908) & mintAssignmentID & GetString(330912) & strWhere & GetString(330916)
                    strCommand = strCommand & GetString(330920) & mintAssignmentID & GetString(330924) & strWhere & GetString(330928)
                Else
                    strCommand = GetString(330932) & mintPowerUnitID & GetString(330936) & strWhere & GetString(330940)
                    strCommand = strCommand & GetString(330944) & mintPowerUnitID & GetString(330948) & strWhere & GetString(330952)
                End If

                intRowLimit = dsReport.RecordTable.Rows.Count
                intPaymentCount = dtTripPayments.Rows.Count
                intTargetRow = intPaymentCount

                cmdPayments = New SqlClient.SqlCommand
                With cmdPayments
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strCommand

                    ' Uses its own SqlCommand instead of AppState.CurrentCommand, on the shared
                    ' connection.
                    drPayments = .ExecuteReader
                End With

                If drPayments.HasRows Then
                    While drPayments.Read()
                        If intTargetRow < intRowLimit Then
                            If drPayments(GetString(330956)) = "" Then
                                dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330960)) = drPayments(GetString(330964))
                            Else
                                dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330968)) = drPayments(GetString(330972))
                            End If

                            strPayment = ""
                            intPaymentID = CInt(drPayments(GetString(330976)))
                            intCustomerID = CInt(drPayments(GetString(330980)))
                            If intPaymentID > 0 Then
                                pr = objGateway.GetPaymentID(intPaymentID, intCustomerID)
                                If pr.ErrorCode = 0 Then
                                    strPayment = SalesHelpers.MaskText(pr.CardNumber, True, False)
                                    If pr.AuthenticationCode <> "" Then
                                        strPayment = strPayment & GetString(330984) & pr.AuthenticationCode & GetString(330988)
                                    End If
                                End If
                            End If

                            If strPayment <> "" Then
                                dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330992)) = dsReport.RecordTable.Rows(intTargetRow).Item(GetString(330996)) & GetString(331000) & strPayment
                            End If

                            If drPayments(GetString(331004)) = True Then
                                ' Amounts are negated: 40 shows as -40.00 and lowers dblPaidTotal
                                ' by 40.
                                dsReport.RecordTable.Rows(intTargetRow).Item(GetString(331008)) = Format(-drPayments(GetString(331012)), AppState.AmountFormat)
                                dblPaidTotal += -drPayments(GetString(331016))
                            Else
                                ' Unpaid rows reduce dblMiscPayments by their amount and raise the
                                ' unpaid count.
                                dblMiscPayments = dblMiscPayments + -Val(drPayments(GetString(331020)))
                                intUnpaidCount += 1
                            End If

                            dsReport.RecordTable.Rows(intTargetRow).Item(GetString(331024)) = drPayments(GetString(331028))
                            dsReport.RecordTable.Rows(intTargetRow).Item(GetString(331032)) = Format(drPayments(GetString(331036)), AppState.ReportDateFormat)
                            intTargetRow += 1
                        Else
                            drExtra = dsReport.RecordTable.NewRow

                            If drPayments(GetString(331040)) <> "" Then
                                drExtra(GetString(331044)) = drPayments(GetString(331048))
                            Else
                                drExtra(GetString(331052)) = drPayments(GetString(331056))
                            End If

                            strPayment = ""
                            intPaymentID = CInt(drPayments(GetString(331060)))
                            intCustomerID = CInt(drPayments(GetString(331064)))
                            If intPaymentID > 0 Then
                                pr = objGateway.GetPaymentID(intPaymentID, intCustomerID)
                                If pr.ErrorCode = 0 Then
                                    strPayment = SalesHelpers.MaskText(pr.CardNumber, True, False)
                                    If pr.AuthenticationCode <> "" Then
                                        strPayment = strPayment & GetString(331068) & pr.AuthenticationCode & GetString(331072)
                                    End If
                                End If
                            End If

                            If strPayment <> "" Then
                                drExtra(GetString(331076)) = drPayments(GetString(331080)) & GetString(331084) & strPayment
                            End If

                            If drPayments(GetString(331088)) = True Then
                                drExtra(GetString(331092)) = Format(-drPayments(GetString(331096)), AppState.AmountFormat)
                                dblPaidTotal += -drPayments(GetString(331100))
                            Else
                                dblMiscPayments = dblMiscPayments + -Val(drPayments(GetString(331104)))
                                drExtra(GetString(331108)) = AppState.PlaceholderText
                            End If

                            drExtra(GetString(331112)) = Format(drPayments(GetString(331116)), AppState.ReportDateFormat)
                            dsReport.RecordTable.Rows.Add(drExtra)
                        End If
                    End While
                End If

                drPayments.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331120), ex.ToString, "")
        End Try

        Try
            ' Periods that were all unflagged show the placeholder instead of a zero total. In
            ' every other case the rounded dblPercentTotal is shown.
            If intPercentCount = 0 And dblPercentAmount = 0 And intNonPercentCount > 0 Then
                dsReport.TableList(GetString(331124)).Rows(0).Item(GetString(331128)) = AppState.PlaceholderText
                objReport.FindTextObject(GetString(331132), rptDocument).Text = AppState.PlaceholderText
            Else
                objReport.FindTextObject(GetString(331136), rptDocument).Text = Format(dblPercentTotal, AppState.AmountFormat)
            End If

            ' The item total becomes a placeholder only when no flagged items exist and the other
            ' items have a positive sum.
            If dblItemTotal = 0 And intItemCount = 0 And intOtherCount > 0 And dblItemOther > 0 Then
                objReport.FindTextObject(GetString(331140), rptDocument).Text = AppState.PlaceholderText
            Else
                objReport.FindTextObject(GetString(331144), rptDocument).Text = Format(dblItemTotal + dblItemFee, AppState.AmountFormat)
            End If

            ' The same paid figure, or the placeholder, goes into two text objects.
            If dblPaidTotal = 0 And intPaidCount = 0 And intUnpaidCount > 0 Then
                objReport.FindTextObject(GetString(331148), rptDocument).Text = AppState.PlaceholderText
                objReport.FindTextObject(GetString(331152), rptDocument).Text = AppState.PlaceholderText
            Else
                objReport.FindTextObject(GetString(331156), rptDocument).Text = Format(dblPaidTotal, AppState.AmountFormat)
                objReport.FindTextObject(GetString(331160), rptDocument).Text = Format(dblPaidTotal, AppState.AmountFormat)
            End If

            objReport.FindTextObject(GetString(331164), rptDocument).ObjectFormat.EnableSuppress = True
            objReport.FindTextObject(GetString(331168), rptDocument).ObjectFormat.EnableSuppress = True

            ' If both source texts are placeholders, the combined text is also the placeholder.
            ' Otherwise it is items plus fees plus the percent total.
            If objReport.FindTextObject(GetString(331172), rptDocument).Text = AppState.PlaceholderText And objReport.FindTextObject(GetString(331176), rptDocument).Text = AppState.PlaceholderText Then
                objReport.FindTextObject(GetString(331180), rptDocument).Text = AppState.PlaceholderText
            Else
                objReport.FindTextObject(GetString(331184), rptDocument).Text = Format(dblItemTotal + dblItemFee + dblPercentTotal, AppState.AmountFormat)
            End If

            If objReport.FindTextObject(GetString(331188), rptDocument).Text = AppState.PlaceholderText And objReport.FindTextObject(GetString(331192), rptDocument).Text = AppState.PlaceholderText And objReport.FindTextObject(GetString(331196), rptDocument).Text = AppState.PlaceholderText Then
                objReport.FindTextObject(GetString(331200), rptDocument).Text = AppState.PlaceholderText
            Else
                ' SetTripExpensesfuel may change dblTripTotalPercent or mdblCommissionPercent
                ' after row 0 already received the earlier percent value.
                SetTripExpensesfuel(dblPercentAmount, dblPercentFee, dblItemTotal)
                dsReport.DetailTable.Rows(0).Item(GetString(331204)) = Format(mdblCreditCardExpense, AppState.AmountFormat)
                ' Grand total: 100 percent plus 50 items plus 5 fees minus 80 paid minus 3
                ' credit-card expense gives 72.00.
                objReport.FindTextObject(GetString(331208), rptDocument).Text = Format(dblPercentTotal + dblItemTotal + dblItemFee - dblPaidTotal - mdblCreditCardExpense, AppState.AmountFormat)
            End If

            ' With AppState.IsCodeExpanded the pair is hidden, and otherwise shown.
            If AppState.IsCodeExpanded Then
                objReport.FindTextObject(GetString(331212), rptDocument).ObjectFormat.EnableSuppress = True
                objReport.FindFieldObject(GetString(331216), rptDocument).ObjectFormat.EnableSuppress = True
            Else
                objReport.FindTextObject(GetString(331220), rptDocument).ObjectFormat.EnableSuppress = False
                objReport.FindFieldObject(GetString(331224), rptDocument).ObjectFormat.EnableSuppress = False
            End If

            objReport.FindTextObject(GetString(331228), rptDocument).Text = Format(mdblAdjustmentTotal, AppState.AmountFormat)

            intLength = 0
            drDetail = dsReport.DetailTable.Rows(0)

            If Not IsNothing(drDetail) And Not strAllPaymentIds = "" Then
                strAllPaymentIds = strAllPaymentIds.Trim()
                strAllPaymentIds = strAllPaymentIds.Replace(GetString(331232), "")
                strAllPaymentIds = strAllPaymentIds.Replace(GetString(331236), "")
                ' intLength is measured before the edge separators are stripped. A cleaned list of
                ' 40 characters gives 39, so it is cut to 30, trimmed again and given a suffix.
                intLength = strAllPaymentIds.Length - 1
                If Strings.Left(strAllPaymentIds, 1) = GetString(331240) Then
                    strAllPaymentIds = Strings.Right(strAllPaymentIds, strAllPaymentIds.Length - 1)
                End If
                If Strings.Right(strAllPaymentIds, 1) = GetString(331244) Then
                    strAllPaymentIds = Strings.Left(strAllPaymentIds, strAllPaymentIds.Length - 1)
                End If

                If intLength > 30 Then
                    strAllPaymentIds = strAllPaymentIds.Substring(0, 30)

                    If Strings.Left(strAllPaymentIds, 1) = GetString(331248) Then
                        strAllPaymentIds = Strings.Right(strAllPaymentIds, strAllPaymentIds.Length - 1)
                    End If
                    If Strings.Right(strAllPaymentIds, 1) = GetString(331252) Then
                        strAllPaymentIds = Strings.Left(strAllPaymentIds, strAllPaymentIds.Length - 1)
                    End If

                    strAllPaymentIds = strAllPaymentIds & GetString(331256)
                End If
                drDetail(GetString(331260)) = strAllPaymentIds
                drDetail.AcceptChanges()
            End If

        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(331264), ex.ToString, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331268), ex.ToString, "")
        Finally
            ' Drops references only. Readers and commands used above were closed in their own
            ' blocks.
            objGateway = Nothing
            pr = Nothing
            alPaymentIds = Nothing
        End Try
    End Sub

    Private Sub SendLogoToRPT()
        Dim strImagePath As String = AppState.ConfigFile

        Try
            'Set the signature image to zero
            objReport.FindBlobFieldObject(GetString(331272), rptDocument).Width = 0
            objReport.FindBlobFieldObject(GetString(331276), rptDocument).Height = 0

            ' The image is used only when both AppState flags are True. A separator is appended
            ' when the path lacks a trailing one.
            If AppState.IsConfigLoaded And AppState.IsAlertSticky Then
                If Mid(AppState.ConfigFile, Len(AppState.ConfigFile), 1) <> GetString(331280) Then
                    strImagePath = AppState.ConfigFile & GetString(331284)
                End If

                ' The file name includes the task ID. When the file exists, its bytes go into row
                ' 0, and the image is sized 2880 by 1008 twips, 2 inches by 0.7 inch.
                If System.IO.File.Exists(strImagePath & GetString(331288) & mintTaskID & GetString(331292)) Then
                    dsReport.TableList(GetString(331296)).Rows(0).Item(GetString(331300)) = AppState.ReadFileBytes(strImagePath & GetString(331304) & mintTaskID & GetString(331308))
                    objReport.FindBlobFieldObject(GetString(331312), rptDocument).Width = 2880
                    objReport.FindBlobFieldObject(GetString(331316), rptDocument).Height = 1008
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331320), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sums the amounts selected by flag characters, then either derives dblTripTotalPercent from a
    ''' fixed commission or recomputes the commission percent from it.
    ''' </summary>
    Private Sub SetTripExpensesfuel(ByVal dblMain As Double, ByVal dblfuel As Double, ByVal dblOusatnding As Double)
        Dim dblTotal As Double
        Dim dblLocations As Double
        Dim dblMisc As Double
        Dim strCommand As String = ""
        Dim strSignatureField As String

        dblTotal = 0
        dblLocations = 0
        dblMisc = 0

        Try
            ' Two amounts come from one query. When no row returns, both stay 0.
            With AppState.CurrentCommand
                If mintTaskID > 0 Then
                    strCommand = GetString(331324) & mintTaskID & GetString(331328)
                ElseIf mintAssignmentID > 0 Then
                    strCommand = GetString(331332) & mintAssignmentID & GetString(331336)
                ElseIf mintPowerUnitID > 0 Then
                    strCommand = GetString(331340) & mintPowerUnitID & GetString(331344)
                End If

                .CommandText = strCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                AppState.ActiveReader = .ExecuteReader

                If AppState.ActiveReader.HasRows Then
                    AppState.ActiveReader.Read()

                    dblLocations = AppState.ActiveReader(GetString(331348))
                    dblMisc = AppState.ActiveReader(GetString(331352))
                End If
                AppState.ActiveReader.Close()
            End With

            strSignatureField = ""

            'Total expenses
            If mintTaskID > 0 Then
                ' The text returned by the query is read as positional flags, one character per
                ' amount.
                strSignatureField = DatabaseModule.QueryString(GetString(331356) & mintTaskID)
            ElseIf mintAssignmentID > 0 Then
                strSignatureField = DatabaseModule.QueryString(GetString(331360) & mintAssignmentID)
            ElseIf mintPowerUnitID > 0 Then
                strSignatureField = DatabaseModule.QueryString(GetString(331364) & mintPowerUnitID)
            End If

            ' Each matching character adds one amount. If the first and fourth match, dblTotal is
            ' dblMain plus dblMisc.
            If Mid(strSignatureField, 1, 1) = GetString(331368) Then dblTotal += dblMain

            If Mid(strSignatureField, 2, 1) = GetString(331372) Then dblTotal += dblOusatnding

            If Mid(strSignatureField, 3, 1) = GetString(331376) Then dblTotal += dblfuel

            If Mid(strSignatureField, 4, 1) = GetString(331380) Then dblTotal += dblMisc

            If mblnFixedCommission Then
                ' Fixed commission: 10 percent of 250 gives 25.00. The method exits here, so the
                ' recompute below does not run.
                dblTripTotalPercent = CDbl(Format(dblTotal * mdblCommissionPercent / 100, AppState.AmountFormat))
                Exit Sub
            End If

            ' Otherwise the percent is recomputed, and a total of 0 or less skips it to avoid
            ' dividing by zero. 20 over 250 gives 8.00.
            If Not (dblTotal <= 0) Then
                mdblCommissionPercent = CDbl(Format(100 * dblTripTotalPercent / dblTotal, AppState.AmountFormat))
            End If

        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331384), ex.Message, "")
        Finally
            ' Closed again here so the shared reader is left closed even when a step above throws.
            AppState.ActiveReader.Close()
            AppState.CurrentCommand.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for tasks. For other kinds dtFuelItems stays Nothing, which
    ''' PopulateTransactionRows and SetExpenseReportItem check for.
    ''' </summary>
    Private Sub GetTripFuelItems()
        Dim strWhere As String
        Dim strCommand As String

        Try
            If mintTaskID > 0 Then
                If AppState.CodeFlags = 1 Then
                    strWhere = GetString(331388) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & GetString(331392)
                Else
                    strWhere = ""
                End If
                strCommand = GetString(331396) & mintTaskID & GetString(331400) & strWhere & GetString(331404)

                dtFuelItems = New DataTable

                AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strCommand, AppState.DbConnection)
                AppState.SqlAdapter.Fill(dtFuelItems)
                AppState.SqlAdapter.Dispose()
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(mstrClassName & GetString(331408), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331412), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the report's fixed labels with catalog texts, and the last title label by ID kind in
    ''' the usual task, assignment, power unit order.
    ''' </summary>
    Private Sub SetReportLabels()

        Try
            With objReport
                .FindTextObject(GetString(331416), rptDocument).Text = MessageCatalog.GetText(315, GetString(331420))
                .FindTextObject(GetString(331424), rptDocument).Text = MessageCatalog.GetText(375, GetString(331428))
                .FindTextObject(GetString(331432), rptDocument).Text = MessageCatalog.GetText(55, GetString(331436))
                .FindTextObject(GetString(331440), rptDocument).Text = MessageCatalog.GetText(2294, GetString(331444))
                .FindTextObject(GetString(331448), rptDocument).Text = MessageCatalog.GetText(2295, GetString(331452))
                .FindTextObject(GetString(331456), rptDocument).Text = MessageCatalog.GetText(60, GetString(331460))
                .FindTextObject(GetString(331464), rptDocument).Text = MessageCatalog.GetText(61, GetString(331468))
                .FindTextObject(GetString(331472), rptDocument).Text = MessageCatalog.GetText(899, GetString(331476))
                .FindTextObject(GetString(331480), rptDocument).Text = MessageCatalog.GetText(14, GetString(331484))
                .FindTextObject(GetString(331488), rptDocument).Text = MessageCatalog.GetText(31, GetString(331492))
                .FindTextObject(GetString(331496), rptDocument).Text = MessageCatalog.GetText(528, GetString(331500))
                .FindTextObject(GetString(331504), rptDocument).Text = MessageCatalog.GetText(69, GetString(331508))
                .FindTextObject(GetString(331512), rptDocument).Text = MessageCatalog.GetText(1759, GetString(331516))
                .FindTextObject(GetString(331520), rptDocument).Text = MessageCatalog.GetText(2318, GetString(331524))
                .FindTextObject(GetString(331528), rptDocument).Text = MessageCatalog.GetText(2319, GetString(331532))
                .FindTextObject(GetString(331536), rptDocument).Text = MessageCatalog.GetText(2320, GetString(331540))
                .FindTextObject(GetString(331544), rptDocument).Text = MessageCatalog.GetText(2321, GetString(331548))
                ' One fixed token in this catalog text is replaced with AppState.MessageTokenOne.
                .FindTextObject(GetString(331552), rptDocument).Text = MessageCatalog.GetText(775, GetString(331556)).Replace(GetString(331560), AppState.MessageTokenOne)
                .FindTextObject(GetString(331564), rptDocument).Text = MessageCatalog.GetText(2303, GetString(331568))
                .FindTextObject(GetString(331572), rptDocument).Text = MessageCatalog.GetText(2304, GetString(331576))
                .FindTextObject(GetString(331580), rptDocument).Text = MessageCatalog.GetText(5, GetString(331584))

                If mintTaskID > 0 Then
                    .FindTextObject(GetString(331588), rptDocument).Text = MessageCatalog.GetText(62, GetString(331592))
                ElseIf mintAssignmentID > 0 Then
                    .FindTextObject(GetString(331596), rptDocument).Text = MessageCatalog.GetText(2286, GetString(331600))
                ElseIf mintPowerUnitID > 0 Then
                    .FindTextObject(GetString(331604), rptDocument).Text = MessageCatalog.GetText(2286, GetString(331608))
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(mstrClassName & GetString(331612), ex.Message, "")
        End Try
    End Sub

End Class
