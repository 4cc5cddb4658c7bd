' Builds, shows, exports or prints a daily transactions report for one chosen day, using a Crystal
' Reports template and SQL Server queries, inside a modal dialog. ShowReport stores the print,
' export and date options and opens the dialog, whose Load handler fits the date into the allowed
' range and runs btnShow_Click, the same handler the Show button uses. btnShow_Click reloads the
' template, fills header text, then calls the helper methods in a fixed order. First come the raw
' transaction rows and the two description lookups, then the copy of those rows into reportData
' while AddPaymentTotal and AddCOPTotal add to running totals, and last the writing of those
' totals into text objects. All of this shares the form's fields, which btnShow_Click resets on
' every run, so each date starts from zero.
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports ELTETIX.Libraries
Public Class DailyReportForm2
    ''' <summary>
    ''' Prefix joined to a per-method resource string, so each AppState.HandleError call names where
    ''' the failure happened.
    ''' </summary>
    Private errorSource As String = Resources2.StringTable.GetString2(306456)
    ''' <summary>
    ''' When True, btnShow_Click sends the finished report straight to the printer and closes the
    ''' dialog.
    ''' </summary>
    Private directPrint As Boolean = False
    ''' <summary>
    ''' Working rows filled by GetOtherPaymentTypeDescriptions and read by GetTotalTransactions. Its
    ''' columns are added by name only, so they hold strings, which is why later code passes amounts
    ''' through Val.
    ''' </summary>
    Private transactionTable As DataTable
    ''' <summary>
    ''' Typed dataset that is bound to the report as its data source; only the table
    ''' GetTotalTransactions fills changes per run.
    ''' </summary>
    Private reportData As ReportDataSet43
    ''' <summary>
    ''' Rebuilt on every btnShow_Click; the previous document is closed and disposed first, and
    ''' again when the form closes.
    ''' </summary>
    Private report As ReportDocument
    ''' <summary>
    ''' Lookup filled by GetFundsPaymentTypeDescriptions and read in the Case 3 branch of
    ''' GetTotalTransactions; a key missing there throws, which ends the row copy for that run.
    ''' </summary>
    Private fundDescriptions As Dictionary(Of String, String)
    ''' <summary>
    ''' Keyed by the row's position as a string, "1", "2" and so on, in the order
    ''' GetTransactionsCOPCount reads them. The position picks both the report label and the
    ''' copTotal field used for that description.
    ''' </summary>
    Private copDescriptions As Dictionary(Of String, String)
    ''' <summary>
    ''' Number of filled description slots, from 0 to 9; AddCOPTotal scans only slots 1 to copCount.
    ''' </summary>
    Private copCount As Integer

    ''' <summary>
    ''' Per payment-type running totals, filled by AddPaymentTotal. There is no field for type 4,
    ''' because AddPaymentTotal adds nothing for it.
    ''' </summary>
    Private paymentTotal1 As Double
    Private paymentTotal2 As Double
    Private paymentTotal3 As Double
    Private paymentTotal5 As Double
    Private paymentTotal6 As Double
    Private paymentTotal7 As Double
    Private paymentTotal9 As Double
    Private paymentTotal8 As Double
    ''' <summary>
    ''' Reversal totals exist only for types 6 to 9; AddPaymentTotal uses them when its isReversed
    ''' argument is True.
    ''' </summary>
    Private reversedTotal6 As Double
    Private reversedTotal7 As Double
    Private reversedTotal9 As Double
    Private reversedTotal8 As Double
    ''' <summary>
    ''' One total per description slot in copDescriptions, so copTotal3 sums the amounts whose
    ''' description equals copDescriptions("3").
    ''' </summary>
    Private copTotal1 As Double
    Private copTotal2 As Double
    Private copTotal3 As Double
    Private copTotal4 As Double
    Private copTotal5 As Double
    Private copTotal6 As Double
    Private copTotal7 As Double
    Private copTotal8 As Double
    Private copTotal9 As Double
    ''' <summary>
    ''' Created with the form and reused across runs; btnShow_Click points it at each new report and
    ''' adds it to the form's controls.
    ''' </summary>
    Private reportViewer As CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private exportReport As Boolean
    ''' <summary>
    ''' Created in the Load handler, so every helper that locates report objects depends on Load
    ''' having run first.
    ''' </summary>
    Private reportController As ReportController
    Private statusText As String = ""
    ''' <summary>
    ''' Requested day from ShowReport; Load copies it into the date picker, and all later queries
    ''' read the picker instead of this field.
    ''' </summary>
    Private selectedDate As Date
    ''' <summary>
    ''' Sum shown as the report's grand total. It receives only the rows GetTotalTransactions adds
    ''' to it explicitly, not every amount that reaches a type total.
    ''' </summary>
    Private grandTotal As Double = 0


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes, and the Load handler runs inside it. The flags and
    ''' date must therefore be stored before that call, because Load builds the report straight away
    ''' from them.
    ''' </summary>
    Public Sub ShowReport(ByVal printNow As Boolean, ByVal reportDay As Date, Optional ByVal exportNow As Boolean = False)

        Try
            directPrint = printNow
            exportReport = exportNow
            selectedDate = reportDay
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306488), ex.Message, "")
        End Try

        Try
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306492), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Releases the report once the dialog closes. The viewer's source is cleared before the
    ''' document is closed, so the viewer no longer refers to a document that is being disposed.
    ''' </summary>
    Private Sub DailyReportForm2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            reportData = Nothing
            reportViewer.ReportSource = Nothing
            If report IsNot Nothing Then
                report.Close()
                report.Dispose()
            End If
            report = Nothing
            reportController = Nothing
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306496), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Prepares the date picker and then builds the first report, so the dialog opens with the
    ''' report already shown.
    ''' </summary>
    Private Sub DailyReportForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Borrows the icon of another form instead of keeping its own.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            AllowFormChrome = AppState.allowFormChrome

            reportController = New ReportController
            reportData = New ReportDataSet43

            Dim ConfiguredDTP = Me.dtpDaily
            With ConfiguredDTP
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' MinDate is set before MaxDate, and the value is assigned only after both limits
                ' are set. This way the clamping below always works against the final range.
                .MinDate = AppState.LastClosedDate

                .MaxDate = AppState.ReferenceDate
                ' A date later than AppState.ReferenceDate is clamped to it, and one before the last
                ' closed date to that, so the value assigned is inside the allowed range.
                If selectedDate.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                ElseIf selectedDate.Date < AppState.LastClosedDate Then
                    .Value = AppState.LastClosedDate
                Else
                    .Value = selectedDate.Date
                End If
                ' Makes the calendar's "today" mark follow the application's reference date
                ' instead of the machine clock.
                .CalendarTodayDate = AppState.ReferenceDate

            End With
            ConfiguredDTP = Nothing
            ' Runs the same code as the Show button, using the picker value just set; the sender
            ' and arguments are passed through only to satisfy the handler's signature.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306500), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole report for the picker's current date; it can run several times in one
    ''' dialog session.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' The template path is made by joining AppState.LicenseKey to a fixed resource string, so
        ' the key decides which report file is loaded.
        Dim reportName As String = AppState.LicenseKey + Resources2.StringTable.GetString2(306504)

        Try

            ' The totals are form fields that persist between clicks. Without this reset, a second
            ' click would add the new day's amounts to the previous day's figures.
            grandTotal = 0


            paymentTotal1 = 0
            paymentTotal2 = 0
            paymentTotal5 = 0
            paymentTotal3 = 0
            paymentTotal6 = 0
            paymentTotal7 = 0
            paymentTotal9 = 0
            paymentTotal8 = 0
            reversedTotal6 = 0
            reversedTotal7 = 0
            reversedTotal9 = 0
            reversedTotal8 = 0
            copTotal1 = 0
            copTotal2 = 0
            copTotal3 = 0
            copTotal4 = 0
            copTotal5 = 0
            copTotal6 = 0
            copTotal7 = 0
            copTotal8 = 0
            copTotal9 = 0

            ' A report from an earlier click is detached from the viewer and released before a new
            ' document is loaded from the template.
            If report IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            report.Load(reportName)

            reportController.FindTextObject(Resources2.StringTable.GetString2(306508), report).Text = AppState.headerText1
            reportController.FindTextObject(Resources2.StringTable.GetString2(306512), report).Text = AppState.CurrentUser
            reportController.FindTextObject(Resources2.StringTable.GetString2(306516), report).Text = AppState.ContactInfo


            reportController.FindTextObject(Resources2.StringTable.GetString2(306520), report).Text = AppState.CurrentModule
            ' The Date is assigned to a String property, so it is converted to text using the
            ' current culture's default date format, not AppState.dateFormat.
            reportController.FindTextObject(Resources2.StringTable.GetString2(306524), report).Text = dtpDaily.Value
            reportController.FindTextObject(Resources2.StringTable.GetString2(306528), report).Text = AppState.DisabledMessage
            reportController.FindTextObject(Resources2.StringTable.GetString2(306532), report).Text = AppState.AppName + Resources2.StringTable.GetString2(306536)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306540), report).Text = AppState.MessageTokenOne

            reportController.SetReportFooter(report, Resources2.StringTable.GetString2(306544))
            reportController.SetReportDates(report, Resources2.StringTable.GetString2(306548), Resources2.StringTable.GetString2(306552))


            ' Fonts are applied to the layout objects before any text or sizing changes.
            CheckEnableRemoveVoidedTransactions()
            ' Despite its name, this call builds transactionTable from the day's records. It must
            ' run before GetTotalTransactions, which reads that table.
            GetOtherPaymentTypeDescriptions()
            ' Fills copDescriptions and copCount and hides the unused label slots. AddCOPTotal
            ' relies on both values.
            GetTransactionsCOPCount()

            ' Fills fundDescriptions, which the Case 3 branch of GetTotalTransactions needs for
            ' its lookup.
            GetFundsPaymentTypeDescriptions()
            ' Copies the rows into reportData and adds to the totals, so it must follow the three
            ' calls above and come before the totals are written.
            GetTotalTransactions()
            ' Writes the totals that GetTotalTransactions has just finished accumulating.
            GetTotalsInAmountColumn()

            ' Written last, because grandTotal is complete only after GetTotalTransactions has
            ' run.
            reportController.FindTextObject(Resources2.StringTable.GetString2(306556), report).Text = Format(grandTotal, AppState.AmountFormat)


            ' The data source is bound only after every row has been added, so the report renders
            ' the full day.
            report.SetDataSource(reportData)
            If exportReport = True Then
                ' Creates the folder at AppState.ServerHost if it is missing, so the export step
                ' has a place to write.
                If Directory.Exists(AppState.ServerHost) = False Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If

                reportController.ExportReportToDisk(report, Resources2.StringTable.GetString2(306560), "", "")
                ' When exporting without printing, the dialog closes right after the export. When
                ' both flags are set, the print step below still runs and closes the dialog.
                If directPrint = False Then
                    Me.Close()
                End If
            End If

            If directPrint = True Then
                ' Prints one collated copy; with 0 for both the start and end page, Crystal
                ' Reports prints every page.
                report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If


            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' When AppSettings.ShowParameters is on, the controller receives the report's name,
            ' date and document so it can replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters = True Then
                With reportController
                    .ReportName = Resources2.StringTable.GetString2(306564)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = report
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If


            Me.Controls.Add(reportViewer)
            ' Assigning the source last means the viewer first renders a report that already has
            ' its data and totals.
            reportViewer.ReportSource = report

        Catch w32Ex As System.ComponentModel.Win32Exception
            ' 1223 is the Win32 code for an operation the user cancelled. In that case the dialog
            ' just closes instead of reporting an error.
            If w32Ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306568), w32Ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306572), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies each running total into its text object, formatted with AppState.AmountFormat.
    ''' Everything is in one Try, so a failed lookup leaves the remaining totals unwritten.
    ''' </summary>
    Private Sub GetTotalsInAmountColumn()

        Try

            ' Each total is formatted using AppState.AmountFormat as the format pattern.
            reportController.FindTextObject(Resources2.StringTable.GetString2(306576), report).Text = Format(paymentTotal1, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306580), report).Text = Format(paymentTotal2, AppState.AmountFormat)

            reportController.FindTextObject(Resources2.StringTable.GetString2(306584), report).Text = Format(paymentTotal6, AppState.AmountFormat)
            ' Each reversed total sits next to the matching payment total, so the report shows
            ' both figures for types 6 to 9.
            reportController.FindTextObject(Resources2.StringTable.GetString2(306588), report).Text = Format(reversedTotal6, AppState.AmountFormat)

            reportController.FindTextObject(Resources2.StringTable.GetString2(306592), report).Text = Format(paymentTotal7, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306596), report).Text = Format(reversedTotal7, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306600), report).Text = Format(paymentTotal8, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306604), report).Text = Format(reversedTotal8, AppState.AmountFormat)


            reportController.FindTextObject(Resources2.StringTable.GetString2(306608), report).Text = Format(paymentTotal9, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306612), report).Text = Format(reversedTotal9, AppState.AmountFormat)

            ' The nine description-slot totals are written even for hidden slots; those slots hold
            ' zero, and GetTransactionsCOPCount has shrunk their labels to zero width.
            reportController.FindTextObject(Resources2.StringTable.GetString2(306616), report).Text = Format(copTotal1, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306620), report).Text = Format(copTotal2, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306624), report).Text = Format(copTotal3, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306628), report).Text = Format(copTotal4, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306632), report).Text = Format(copTotal5, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306636), report).Text = Format(copTotal6, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306640), report).Text = Format(copTotal7, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306644), report).Text = Format(copTotal8, AppState.AmountFormat)
            reportController.FindTextObject(Resources2.StringTable.GetString2(306648), report).Text = Format(copTotal9, AppState.AmountFormat)

        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306652), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the descriptions for the chosen day, up to the reference date, into numbered slots. It
    ''' puts each description into a report label and collapses the layout of unused slots.
    ''' </summary>
    Private Sub GetTransactionsCOPCount()
        Dim SQL As String = ""
        ' Slot numbers start at 1 and match the suffix of the report label names and the copTotal
        ' fields.
        Dim CountAdded As Integer = 1
        Dim Cmd As SqlCommand = Nothing
        Dim Reader As SqlDataReader = Nothing

        Try
            SQL = Resources2.StringTable.GetString2(306656)
            copDescriptions = New Dictionary(Of String, String)
            Cmd = New SqlCommand
            With Cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(306660), DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(306664), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                Reader = .ExecuteReader

                While Reader.Read
                    ' The entry is added before the limit check. On a tenth row, key "10" is
                    ' stored and the loop exits without filling a label, so copCount stays at 9.
                    ' With three rows, keys "1" to "3" are stored and CountAdded ends at 4.
                    copDescriptions.Add(CountAdded.ToString, CStr(Reader(Resources2.StringTable.GetString2(306668))))
                    If CountAdded > 9 Then
                        Exit While
                    End If
                    reportController.FindTextObject(Resources2.StringTable.GetString2(306672) & CountAdded, report).Text = Reader(Resources2.StringTable.GetString2(306676)).ToString.Trim
                    CountAdded += 1

                End While

                ' Gives the number of slots that actually received a label, for example 3 when
                ' three rows were read, or 9 when the limit stopped the loop.
                copCount = CountAdded - 1

                ' Hides every unused slot from CountAdded to 9. Three rows hide slots 4 to 9,
                ' which is six passes, while nine or more rows skip the loop entirely.
                For count As Integer = CountAdded To 9

                    ' A width of zero makes the empty label and its amount take no visible space.
                    reportController.FindTextObject(Resources2.StringTable.GetString2(306680) & count, report).Width = 0
                    reportController.FindTextObject(Resources2.StringTable.GetString2(306684) & count, report).Width = 0

                    ' The separator line below the hidden slot is turned white so that it does not
                    ' print.
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306688) & (count + 1), report).LineColor = System.Drawing.Color.White

                    ' Each pass sets these lines' Bottom to 320 layout units above the Bottom of
                    ' their reference lines, pulling the frame up around the shorter list.
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306692), report).Bottom = reportController.FindLineObject(Resources2.StringTable.GetString2(306696), report).Bottom - 320
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306700), report).Bottom = reportController.FindLineObject(Resources2.StringTable.GetString2(306704), report).Bottom - 320
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306708), report).Bottom = reportController.FindLineObject(Resources2.StringTable.GetString2(306712), report).Bottom - 320

                Next

                ' With no descriptions at all, the section's remaining lines and its heading are
                ' hidden or suppressed as well.
                If CountAdded = 1 Then
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306716), report).LineColor = System.Drawing.Color.White
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306720), report).LineColor = System.Drawing.Color.White
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306724), report).ObjectFormat.EnableSuppress = True
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306728), report).ObjectFormat.EnableSuppress = True
                    reportController.FindTextObject(Resources2.StringTable.GetString2(306732), report).Width = 0
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306736), report).ObjectFormat.EnableSuppress = True
                    reportController.FindLineObject(Resources2.StringTable.GetString2(306740), report).ObjectFormat.EnableSuppress = True
                End If
            End With
        Catch ex As SqlException
            ' A SQL failure also passes the query text to the error handler.
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306744), ex.Message, SQL)
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306748), ex.Message, "")
        Finally
            ' Runs whether the read succeeded or failed, so the shared connection is not left with
            ' an open reader before the next query.
            If Reader IsNot Nothing Then
                If Reader.IsClosed = False Then
                    Reader.Close()
                End If
                Reader = Nothing
            End If
            If Cmd IsNot Nothing Then
                Cmd.Parameters.Clear()
                Cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds a lookup from a key column to its description, using the application-wide command and
    ''' reader objects.
    ''' </summary>
    Private Sub GetFundsPaymentTypeDescriptions()
        Try
            Dim SQL As String
            fundDescriptions = New Dictionary(Of String, String)

            SQL = Resources2.StringTable.GetString2(306752)
            ' AppState.CurrentCommand and AppState.ActiveReader are shared objects. Their previous
            ' text and parameters are replaced here and cleared again in Finally.
            With AppState.CurrentCommand
                .CommandText = SQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                AppState.ActiveReader = .ExecuteReader
                While AppState.ActiveReader.Read = True
                    ' Dictionary.Add throws on a repeated key. The catch then ends the read,
                    ' leaving only the entries read so far.
                    fundDescriptions.Add(CStr(AppState.ActiveReader(Resources2.StringTable.GetString2(306756))), CStr(AppState.ActiveReader(Resources2.StringTable.GetString2(306760))))
                End While

            End With
        Catch ex As SqlException
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306764), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(306768), ex.Message, "")
        Finally
            ' Closing the shared reader frees the connection for the next query; SqlClient allows
            ' one open reader per connection unless multiple active result sets are enabled.
            AppState.ActiveReader.Close()
            AppState.CurrentCommand.Parameters.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Despite its name, this builds transactionTable. Each record of the day's query yields an
    ''' ordinary row when its own date is the chosen day, and a negated reversal row when its
    ''' reversal date is. One record can therefore produce zero, one or two rows.
    ''' </summary>
    Private Sub GetOtherPaymentTypeDescriptions()

        Dim cmd As SqlCommand

        Dim cmdReader As SqlDataReader = Nothing
        Dim newRow As DataRow
        Dim Response As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

        Dim SQL As String = ""

        ' The gateway client is created before the Try, so a failure in its constructor is not
        ' handled here; it is caught by btnShow_Click's handler and stops the whole report.
        Dim pg As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayHost, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try

            ' The query is assembled from consecutive resource fragments and takes its values only
            ' through the two parameters added below.
            SQL = Resources2.StringTable.GetString2(306772)
            SQL += Resources2.StringTable.GetString2(306776)
            SQL += Resources2.StringTable.GetString2(306780)
            SQL += Resources2.StringTable.GetString2(306784)
            SQL += Resources2.StringTable.GetString2(306788)
            SQL += Resources2.StringTable.GetString2(306792)
            SQL += Resources2.StringTable.GetString2(306796)
            SQL += Resources2.StringTable.GetString2(306800)
            SQL += Resources2.StringTable.GetString2(306804)
            SQL += Resources2.StringTable.GetString2(306808)
            SQL += Resources2.StringTable.GetString2(306812)
            SQL += Resources2.StringTable.GetString2(306816)
            SQL += Resources2.StringTable.GetString2(306820)
            SQL += Resources2.StringTable.GetString2(306824)
            SQL += Resources2.StringTable.GetString2(306828)


            ' Every column is added by name only, which makes each one a String column;
            ' GetTotalTransactions converts values back with Val.
            transactionTable = New DataTable
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306832))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306836))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306840))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306844))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306848))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306852))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306856))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306860))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306864))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306868))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306872))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306876))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306880))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306884))


            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306888))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306892))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306896))
            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306900))

            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306904))

            transactionTable.Columns.Add(Resources2.StringTable.GetString2(306908))

            cmd = New SqlClient.SqlCommand(SQL, AppState.DbConnection)
            cmd.Parameters.Clear()

            cmd.Parameters.AddWithValue(Resources2.StringTable.GetString2(306912), DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True))
            ' The second parameter passes the Open member of the authorize-status enumeration.
            cmd.Parameters.AddWithValue(Resources2.StringTable.GetString2(306916), Enumerations.gEnumAuthorizeStatus.Open)

            cmdReader = cmd.ExecuteReader

            While cmdReader.Read

                newRow = transactionTable.NewRow
                newRow(Resources2.StringTable.GetString2(306920)) = cmdReader(Resources2.StringTable.GetString2(306924))

                ' Dates are compared as strings in the same DateFormatting form, so a record whose
                ' time differs but whose day matches still counts as the chosen day.
                If DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True) = DateFormatting.FormatDate(CStr(cmdReader(Resources2.StringTable.GetString2(306928))), False, True, True) Then
                    newRow(Resources2.StringTable.GetString2(306932)) = cmdReader(Resources2.StringTable.GetString2(306936))
                    newRow(Resources2.StringTable.GetString2(306940)) = cmdReader(Resources2.StringTable.GetString2(306944))
                    newRow(Resources2.StringTable.GetString2(306948)) = cmdReader(Resources2.StringTable.GetString2(306952))
                    newRow(Resources2.StringTable.GetString2(306956)) = cmdReader(Resources2.StringTable.GetString2(306960))
                    newRow(Resources2.StringTable.GetString2(306964)) = cmdReader(Resources2.StringTable.GetString2(306968))
                    newRow(Resources2.StringTable.GetString2(306972)) = cmdReader(Resources2.StringTable.GetString2(306976))
                    newRow(Resources2.StringTable.GetString2(306980)) = cmdReader(Resources2.StringTable.GetString2(306984))

                    newRow(Resources2.StringTable.GetString2(306988)) = cmdReader(Resources2.StringTable.GetString2(306992))
                    newRow(Resources2.StringTable.GetString2(306996)) = cmdReader(Resources2.StringTable.GetString2(307000))

                    ' A positive gateway id triggers a lookup through the gateway client for the
                    ' authentication code and card number. A missing card number becomes an empty
                    ' string so the column never holds Nothing.
                    If Val(cmdReader(Resources2.StringTable.GetString2(307004))) > 0 Then
                        Response = pg.GetPaymentID(CInt(Val(cmdReader(Resources2.StringTable.GetString2(307008)))), Nothing)
                        newRow(Resources2.StringTable.GetString2(307012)) = Response.AuthenticationCode
                        newRow(Resources2.StringTable.GetString2(307016)) = IIf(IsNothing(Response.CardNumber), "", Response.CardNumber)
                    Else
                        ' Without a gateway id, only one column is blanked; the card number column
                        ' is left unset in this case.
                        newRow(Resources2.StringTable.GetString2(307020)) = ""
                    End If
                    newRow(Resources2.StringTable.GetString2(307024)) = cmdReader(Resources2.StringTable.GetString2(307028))
                    newRow(Resources2.StringTable.GetString2(307032)) = cmdReader(Resources2.StringTable.GetString2(307036))
                    newRow(Resources2.StringTable.GetString2(307040)) = cmdReader(Resources2.StringTable.GetString2(307044))
                    ' When the flag equals 1 and the other column differs from a fixed string, a
                    ' fixed label padded with four spaces replaces the copied value.
                    If Val(cmdReader(Resources2.StringTable.GetString2(307048))) = 1 And cmdReader(Resources2.StringTable.GetString2(307052)) <> Resources2.StringTable.GetString2(307056) Then
                        newRow(Resources2.StringTable.GetString2(307060)) = Resources2.StringTable.GetString2(307064) & Space(4)
                    Else
                        newRow(Resources2.StringTable.GetString2(307068)) = cmdReader(Resources2.StringTable.GetString2(307072))
                    End If


                    transactionTable.Rows.Add(newRow)
                End If

                ' A record yields a reversal row only when its reversal column is not null, its
                ' flag is True, and its reversal date is the chosen day.
                If Not IsDBNull(cmdReader(Resources2.StringTable.GetString2(307076))) Then
                    If cmdReader(Resources2.StringTable.GetString2(307080)) = True And _
                    (DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True) = DateFormatting.FormatDate(CStr(cmdReader(Resources2.StringTable.GetString2(307084))), False, True, True)) Then

                        newRow = transactionTable.NewRow
                        newRow(Resources2.StringTable.GetString2(307088)) = cmdReader(Resources2.StringTable.GetString2(307092))
                        newRow(Resources2.StringTable.GetString2(307096)) = cmdReader(Resources2.StringTable.GetString2(307100))
                        newRow(Resources2.StringTable.GetString2(307104)) = cmdReader(Resources2.StringTable.GetString2(307108))
                        newRow(Resources2.StringTable.GetString2(307112)) = cmdReader(Resources2.StringTable.GetString2(307116))
                        newRow(Resources2.StringTable.GetString2(307120)) = cmdReader(Resources2.StringTable.GetString2(307124))
                        newRow(Resources2.StringTable.GetString2(307128)) = cmdReader(Resources2.StringTable.GetString2(307132))
                        newRow(Resources2.StringTable.GetString2(307136)) = cmdReader(Resources2.StringTable.GetString2(307140))
                        ' The amount is negated, so a 25.00 record reversed on the chosen day adds
                        ' a row of -25.00. If the record also falls on that day, its +25.00 row is
                        ' added as well.
                        newRow(Resources2.StringTable.GetString2(307144)) = cmdReader(Resources2.StringTable.GetString2(307148)) * -1
                        newRow(Resources2.StringTable.GetString2(307152)) = cmdReader(Resources2.StringTable.GetString2(307156))
                        If Val(cmdReader(Resources2.StringTable.GetString2(307160))) > 0 Then
                            Response = pg.GetPaymentID(CInt(Val(cmdReader(Resources2.StringTable.GetString2(307164)))), Nothing)
                            newRow(Resources2.StringTable.GetString2(307168)) = Response.AuthenticationCode
                            newRow(Resources2.StringTable.GetString2(307172)) = IIf(IsNothing(Response.CardNumber), "", Response.CardNumber)
                        Else
                            newRow(Resources2.StringTable.GetString2(307176)) = ""
                        End If
                        newRow(Resources2.StringTable.GetString2(307180)) = cmdReader(Resources2.StringTable.GetString2(307184))
                        newRow(Resources2.StringTable.GetString2(307188)) = cmdReader(Resources2.StringTable.GetString2(307192))
                        newRow(Resources2.StringTable.GetString2(307196)) = cmdReader(Resources2.StringTable.GetString2(307200))
                        newRow(Resources2.StringTable.GetString2(307204)) = cmdReader(Resources2.StringTable.GetString2(307208))

                        ' A fixed marker is written into this column so that reversal rows can be
                        ' told apart from ordinary ones.
                        newRow(Resources2.StringTable.GetString2(307212)) = Resources2.StringTable.GetString2(307216)
                        transactionTable.Rows.Add(newRow)

                    End If

                End If


            End While
        Catch ex As Exception
            ' One handler covers the whole loop, so a failure keeps the rows already added and
            ' drops the rest.
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(307220), ex.Message, "")
        Finally
            Response = Nothing
            If cmdReader IsNot Nothing AndAlso cmdReader.IsClosed = False Then
                cmdReader.Close()
            End If
            cmdReader = Nothing
            cmd = Nothing
            newRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies transactionTable into the report's table, formats dates and descriptions, and sends
    ''' each amount to the running totals. Which totals a row reaches depends on its type columns.
    ''' </summary>
    Private Sub GetTotalTransactions()

        Try
            Dim r As DataRow
            Dim X As Integer
            ' The target table is cleared first, so a second click does not keep the previous
            ' day's rows.
            reportData.ReportTables(Resources2.StringTable.GetString2(307224)).Rows.Clear()

            For X = 0 To transactionTable.Rows.Count - 1
                ' The new row is created from DailyTransactions but added through ReportTables by
                ' name, so that name must refer to the same table for the row to fit.
                r = reportData.DailyTransactions.NewRow

                With reportData.ReportTables(Resources2.StringTable.GetString2(307228)).Rows

                    r(Resources2.StringTable.GetString2(307232)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307236))
                    r(Resources2.StringTable.GetString2(307240)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307244))
                    r(Resources2.StringTable.GetString2(307248)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307252))
                    r(Resources2.StringTable.GetString2(307256)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307260))
                    ' Null dates are copied as they are; others are reformatted through
                    ' DateFormatting with a different flag set from the one used for comparisons.
                    If IsDBNull(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307264))) Then
                        r(Resources2.StringTable.GetString2(307268)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307272))
                    Else
                        r(Resources2.StringTable.GetString2(307276)) = DateFormatting.FormatDate(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307280))), True, False, True)
                    End If

                    If IsDBNull(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307284))) = True Then
                        r(Resources2.StringTable.GetString2(307288)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307292))
                    Else
                        r(Resources2.StringTable.GetString2(307296)) = DateFormatting.FormatDate(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307300))), True, False, True)
                    End If

                    r(Resources2.StringTable.GetString2(307304)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307308))
                    r(Resources2.StringTable.GetString2(307312)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307316))
                    ' A value up to 9 goes through the payment-type Select; anything higher, for
                    ' example "12", is treated as a description row and goes to AddCOPTotal.
                    If Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307320))) <= 9 Then
                        ' Values with no Case here, such as 0, 7, 8 or 9, add the row without a
                        ' description and without touching any total.
                        Select Case Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307324)))

                            Case 1
                                ' When the prefix column is empty, five spaces take its place, so
                                ' descriptions still line up in the report.
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307328)) = "" Then
                                    r(Resources2.StringTable.GetString2(307332)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307336))
                                Else
                                    r(Resources2.StringTable.GetString2(307340)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307344)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307348))
                                End If
                                AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307352)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307356))))
                                ' Types 1, 2 and the non-reversed part of type 3 count toward the
                                ' grand total, as do description rows. Types 4, 5 and 6 and type 3
                                ' reversals do not.
                                grandTotal += Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307360)))

                            Case 2
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307364)) = "" Then
                                    r(Resources2.StringTable.GetString2(307368)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307372))
                                Else
                                    r(Resources2.StringTable.GetString2(307376)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307380)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307384))
                                End If
                                AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307388)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307392))))
                                grandTotal += Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307396)))

                            Case 3
                                ' Statuses 0 and 2 are treated as ordinary fund payments, status 1
                                ' as a reversal, and any other status adds nothing and no
                                ' description.
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307400)) = 0 Or transactionTable.Rows(X)(Resources2.StringTable.GetString2(307404)) = 2 Then
                                    If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307408)) = "" Then
                                        r(Resources2.StringTable.GetString2(307412)) = Space(5) & fundDescriptions(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307416))))
                                    Else
                                        r(Resources2.StringTable.GetString2(307420)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307424)) & fundDescriptions(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307428))))
                                    End If
                                    AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307432)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307436))))
                                    grandTotal += Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307440)))

                                ElseIf transactionTable.Rows(X)(Resources2.StringTable.GetString2(307444)) = 1 Then
                                    If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307448)) = "" Then
                                        ' The fund description comes from fundDescriptions, with a
                                        ' fixed suffix that marks the reversal line.
                                        r(Resources2.StringTable.GetString2(307452)) = Space(5) & fundDescriptions(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307456)))) & Resources2.StringTable.GetString2(307460)
                                    Else
                                        r(Resources2.StringTable.GetString2(307464)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307468)) & fundDescriptions(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307472)))) & Resources2.StringTable.GetString2(307476)
                                    End If
                                    r(Resources2.StringTable.GetString2(307480)) = Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307484)))
                                    ' The reversal goes into the reversed total through the
                                    ' optional flag. That flag only takes effect for types 6 to 9,
                                    ' and it never changes grandTotal.
                                    AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307488)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307492))), True)
                                End If

                                ' When the card column is not empty, the masked card text from
                                ' SalesHelpers.MaskText is added after the description.
                                r(Resources2.StringTable.GetString2(307496)) = r(Resources2.StringTable.GetString2(307500)) & IIf((transactionTable.Rows(X)(Resources2.StringTable.GetString2(307504)) <> ""), Resources2.StringTable.GetString2(307508) & SalesHelpers.MaskText(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307512))), True, False), "")

                            Case 5
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307516)) = "" Then
                                    r(Resources2.StringTable.GetString2(307520)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307524))
                                Else
                                    r(Resources2.StringTable.GetString2(307528)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307532)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307536))
                                End If
                                r(Resources2.StringTable.GetString2(307540)) = Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307544)))
                                AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307548)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307552))))

                            Case 4
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307556)) = "" Then
                                    r(Resources2.StringTable.GetString2(307560)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307564))
                                Else
                                    r(Resources2.StringTable.GetString2(307568)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307572)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307576))
                                End If
                                ' Type 4 amounts are shown negated. AddPaymentTotal has an empty
                                ' Case 4, so they never reach any total.
                                r(Resources2.StringTable.GetString2(307580)) = Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307584))) * -1
                                AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307588)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307592))))
                            Case 6
                                If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307596)) = "" Then
                                    r(Resources2.StringTable.GetString2(307600)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307604))
                                Else
                                    r(Resources2.StringTable.GetString2(307608)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307612)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307616))
                                End If
                                r(Resources2.StringTable.GetString2(307620)) = Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307624)))
                                AddPaymentTotal(CInt(Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307628)))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307632))))


                        End Select
                    Else

                        If transactionTable.Rows(X)(Resources2.StringTable.GetString2(307636)) = "" Then
                            r(Resources2.StringTable.GetString2(307640)) = Space(5) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307644))
                        Else
                            r(Resources2.StringTable.GetString2(307648)) = transactionTable.Rows(X)(Resources2.StringTable.GetString2(307652)) & transactionTable.Rows(X)(Resources2.StringTable.GetString2(307656))
                        End If
                        ' The total for this row is picked by matching its description against
                        ' copDescriptions. A description with no slot still adds to grandTotal on
                        ' the next line.
                        AddCOPTotal(CStr(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307660))), Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307664))))
                        grandTotal += Val(transactionTable.Rows(X)(Resources2.StringTable.GetString2(307668)))
                    End If

                    ' Every row is added, whichever branch ran, so rows with unknown types still
                    ' appear in the report without totals.
                    .Add(r)
                End With

            Next
        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(307672), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds an amount to the field for its payment type. For example, type 7 with 15.00 and
    ''' isReversed True adds 15.00 to reversedTotal7. Types 4 and any number with no Case are
    ''' ignored, and for types 1, 2, 3 and 5 the reversal flag makes no difference.
    ''' </summary>
    Private Sub AddPaymentTotal(ByVal paymentType As Integer, ByVal amount As Double, Optional ByVal isReversed As Boolean = False)

        Try
            Select Case paymentType
                Case 1
                    paymentTotal1 += amount
                Case 2
                    paymentTotal2 += amount
                Case 3
                    paymentTotal3 += amount
                Case 5
                    paymentTotal5 += amount
                Case 6
                    If isReversed = False Then
                        paymentTotal6 += amount
                    Else
                        reversedTotal6 += amount
                    End If

                Case 7
                    If isReversed = False Then
                        paymentTotal7 += amount
                    Else
                        reversedTotal7 += amount
                    End If
                Case 8
                    If isReversed = False Then
                        paymentTotal8 += amount
                    Else
                        reversedTotal8 += amount
                    End If
                Case 9
                    If isReversed = False Then
                        paymentTotal9 += amount
                    Else
                        reversedTotal9 += amount
                    End If
                Case 4

            End Select

        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(307676), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Scans slots 1 to copCount and adds the amount to every slot whose description is equal to
    ''' the argument. A description found in two slots counts in both, and with copCount at 0
    ''' nothing is added.
    ''' </summary>
    Private Sub AddCOPTotal(ByVal description As String, ByVal amount As Double)

        Try

            For count = 1 To copCount
                ' The comparison uses VB string equality under the file's Option Compare setting,
                ' so the text must match the stored description exactly under that rule.
                If description = copDescriptions(CStr(count)) Then
                    Select Case count
                        Case 1
                            copTotal1 += amount
                        Case 2
                            copTotal2 += amount
                        Case 3
                            copTotal3 += amount
                        Case 4
                            copTotal4 += amount
                        Case 5
                            copTotal5 += amount
                        Case 6
                            copTotal6 += amount
                        Case 7
                            copTotal7 += amount
                        Case 8
                            copTotal8 += amount
                        Case 9
                            copTotal9 += amount
                    End Select
                End If
            Next


        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(307680), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Applies AppState.PrimaryFont to one field object and a set of text objects, and
    ''' AppState.SecondaryFont to the last one. One Try covers all the calls, so a failed lookup
    ''' leaves the objects after it in their template fonts.
    ''' </summary>
    Private Sub CheckEnableRemoveVoidedTransactions()
        Try
            reportController.FindFieldObject(Resources2.StringTable.GetString2(307684), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307688), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307692), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307696), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307700), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307704), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307708), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307712), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307716), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307720), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307724), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307728), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307732), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307736), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307740), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307744), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307748), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307752), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307756), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307760), report).ApplyFont(AppState.PrimaryFont)
            reportController.FindTextObject(Resources2.StringTable.GetString2(307764), report).ApplyFont(AppState.SecondaryFont)

        Catch ex As Exception
            AppState.HandleError(errorSource + Resources2.StringTable.GetString2(307768), ex.Message, "")
        End Try

    End Sub

End Class
