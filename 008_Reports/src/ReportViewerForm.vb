' Builds a Crystal report from a ReportDataSet9 and either shows it in a docked viewer or sends it
' straight to the printer. A caller starts with ShowGridReport, which creates the dataset, seeds
' it with grid rows, records print-only mode and opens the form modally. The Load handler then
' loads the report file and runs LoadHeaderInfo, FillTotals and FillDetails in that order. Those
' steps fill form fields and the same dataset through the shared AppState command, connection and
' reader. Load then sets the report's text objects and binds the data, and FormClosed closes and
' disposes the report.
Imports System.Globalization
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports Resources2
Public Class ReportViewerForm
    ''' <summary>
    ''' Prefix for every HandleError call in the form; each method appends its own string-table
    ''' suffix so the message shows which step failed.
    ''' </summary>
    Private errorSource As String = StringTable.GetString2(300056)
    ''' <summary>
    ''' Created in Load and set to Nothing at the end of FillTotals, so each load of the form allows
    ''' one pass of FillTotals.
    ''' </summary>
    Private totalsReader As PaymentTotalsReader
    ''' <summary>
    ''' Only ShowGridReport creates this dataset, and the Load handler's fill methods add rows to
    ''' it. The form therefore has to be opened through ShowGridReport rather than a bare
    ''' ShowDialog.
    ''' </summary>
    Private reportData As ReportDataSet9
    Private reportTable As DataTable
    Private report As ReportDocument
    ''' <summary>
    ''' Created with the form but added to its controls only when the report is shown rather than
    ''' printed.
    ''' </summary>
    Private viewer As New CrystalReportViewer
    Private headerName As String
    ''' <summary>
    ''' The Double pairs below are each passed to one totalsReader method in FillTotals and then
    ''' copied into one dataset row. They keep their values on the form after the report is built.
    ''' </summary>
    Private spareTotal1 As Double
    Private beginningBalance As Double
    Private spareTotal2 As Double
    Private unfilteredSwappedB As Double
    Private unfilteredSwappedA As Double
    Private unfilteredTotalsA As Double
    Private unfilteredTotalsB As Double
    Private cat3TotalsA As Double
    Private cat3TotalsB As Double
    Private cat1TotalsA As Double
    Private cat1TotalsB As Double
    Private cat3SummaryA As Double
    Private cat3SummaryB As Double
    Private cat1SummaryA As Double
    Private cat1SummaryB As Double
    Private cat2TotalsA As Double
    Private cat2TotalsB As Double
    Private cat2SummaryA As Double
    Private cat2SummaryB As Double
    Private rangeTotalsA As Double
    Private rangeTotalsB As Double
    Private rangeSwappedA As Double
    Private rangeSwappedB As Double
    Private cat6TotalsA As Double
    Private cat6TotalsB As Double
    Private controller As ReportController
    ''' <summary>
    ''' Set by ShowGridReport before ShowDialog raises Load, which reads it to choose between
    ''' printing and showing the viewer.
    ''' </summary>
    Private printOnly As Boolean
    Private cat1DetailsA As Double
    Private cat1DetailsB As Double
    Private cat3DetailsA As Double
    Private cat3DetailsB As Double
    Private cat2DetailsA As Double
    Private cat2DetailsB As Double

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Copies grid columns 1 to 3 of every row into new dataset rows, stores the print-only flag
    ''' and opens the form modally. Any exception is reported through HandleError, and the dialog is
    ''' then not shown if the failure came before ShowDialog.
    ''' </summary>
    Public Sub ShowGridReport(ByRef icur As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal READONLY_MODE As Boolean = False)
        Try
            reportData = New ReportDataSet9
            With icur
                Dim row As DataRow
                ' Item takes the column index first, then the row index, so grid column 0 is never
                ' copied. An empty grid adds no rows, but the form is still shown.
                For i = 0 To .Rows.Count - 1
                    row = reportData.Tables(StringTable.GetString2(300060)).NewRow
                    row(StringTable.GetString2(300064)) = icur.Item(1, i).Value
                    row(StringTable.GetString2(300068)) = icur.Item(2, i).Value
                    row(StringTable.GetString2(300072)) = icur.Item(3, i).Value
                    ' The last field of grid rows gets the constant 2, where FillTotals writes 1
                    ' and FillDetails writes 0 into their rows' last field.
                    row(StringTable.GetString2(300076)) = 2
                    reportData.Tables(StringTable.GetString2(300080)).Rows.Add(row)
                Next
            End With
            printOnly = READONLY_MODE
            ' ShowDialog blocks until the form closes, and Load runs inside it, so reportData and
            ' printOnly have to be assigned before this call.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(300084), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row read overwrites headerName and beginningBalance, so with several rows the last one
    ''' wins. With no rows both fields keep whatever they held before.
    ''' </summary>
    Private Sub LoadHeaderInfo()
        Dim isql As String = ""
        Try
            ' The shift id is appended directly to the query text, and the result runs through the
            ' shared AppState command and connection.
            isql = StringTable.GetString2(300088) & AppState.ShiftId & ""
            With AppState.CurrentCommand
                .CommandType = CommandType.Text
                .CommandText = isql
                .Connection = AppState.DbConnection
                AppState.ActiveReader = .ExecuteReader
                If (AppState.ActiveReader.HasRows = True) Then
                    Do While AppState.ActiveReader.Read()
                        headerName = AppState.ActiveReader(StringTable.GetString2(300092)).ToString
                        ' Val reads the leading number of the text form, so "12.5abc" gives 12.5
                        ' and non-numeric text gives 0.
                        beginningBalance = Val(AppState.ActiveReader(StringTable.GetString2(300096)))
                    Loop
                End If
            End With
            ' The shared reader has to be closed before FillDetails reuses the same command and
            ' connection for its own query.
            AppState.ActiveReader.Close()
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(300100), ex.Message, "")
            AppState.ActiveReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per figure in a fixed order: beginning balance first, then each pair from
    ''' totalsReader. If a reader call throws, the rows added so far stay, and the later ones are
    ''' skipped.
    ''' </summary>
    Private Sub FillTotals()
        Try
            Dim row As DataRow
            row = reportData.Tables(StringTable.GetString2(300104)).NewRow
            row(StringTable.GetString2(300108)) = StringTable.GetString2(300112)
            row(StringTable.GetString2(300116)) = 0
            ' Uses the balance found by LoadHeaderInfo, which is why Load calls that method first.
            ' The other amount in this row is 0.
            row(StringTable.GetString2(300120)) = beginningBalance
            row(StringTable.GetString2(300124)) = 1
            reportData.Tables(StringTable.GetString2(300128)).Rows.Add(row)

            totalsReader.ReadCategory1Totals(cat1TotalsA, cat1TotalsB)
            row = reportData.Tables(StringTable.GetString2(300132)).NewRow
            row(StringTable.GetString2(300136)) = StringTable.GetString2(300140)
            row(StringTable.GetString2(300144)) = cat1TotalsA
            row(StringTable.GetString2(300148)) = cat1TotalsB
            row(StringTable.GetString2(300152)) = 1
            reportData.Tables(StringTable.GetString2(300156)).Rows.Add(row)

            totalsReader.ReadCategory2Totals(cat2TotalsA, cat2TotalsB)
            row = reportData.Tables(StringTable.GetString2(300160)).NewRow
            row(StringTable.GetString2(300164)) = StringTable.GetString2(300168)
            row(StringTable.GetString2(300172)) = cat2TotalsA
            row(StringTable.GetString2(300176)) = cat2TotalsB
            row(StringTable.GetString2(300180)) = 1
            reportData.Tables(StringTable.GetString2(300184)).Rows.Add(row)

            totalsReader.ReadCategory3Totals(cat3TotalsA, cat3TotalsB)
            row = reportData.Tables(StringTable.GetString2(300188)).NewRow
            row(StringTable.GetString2(300192)) = StringTable.GetString2(300196)
            row(StringTable.GetString2(300200)) = cat3TotalsA
            row(StringTable.GetString2(300204)) = cat3TotalsB
            row(StringTable.GetString2(300208)) = 1
            reportData.Tables(StringTable.GetString2(300212)).Rows.Add(row)

            totalsReader.ReadCategory6Totals(cat6TotalsA, cat6TotalsB)
            row = reportData.Tables(StringTable.GetString2(300216)).NewRow
            row(StringTable.GetString2(300220)) = StringTable.GetString2(300224)
            row(StringTable.GetString2(300228)) = cat6TotalsA
            row(StringTable.GetString2(300232)) = cat6TotalsB
            row(StringTable.GetString2(300236)) = 1
            reportData.Tables(StringTable.GetString2(300240)).Rows.Add(row)

            totalsReader.ReadRangeTotals(rangeTotalsA, rangeTotalsB)
            row = reportData.Tables(StringTable.GetString2(300244)).NewRow
            row(StringTable.GetString2(300248)) = StringTable.GetString2(300252)
            row(StringTable.GetString2(300256)) = rangeTotalsA
            row(StringTable.GetString2(300260)) = rangeTotalsB
            row(StringTable.GetString2(300264)) = 1
            reportData.Tables(StringTable.GetString2(300268)).Rows.Add(row)

            totalsReader.ReadCategory1Summary(cat1SummaryA, cat1SummaryB)
            row = reportData.Tables(StringTable.GetString2(300272)).NewRow
            row(StringTable.GetString2(300276)) = StringTable.GetString2(300280)
            row(StringTable.GetString2(300284)) = cat1SummaryA
            row(StringTable.GetString2(300288)) = cat1SummaryB
            row(StringTable.GetString2(300292)) = 1
            reportData.Tables(StringTable.GetString2(300296)).Rows.Add(row)

            totalsReader.ReadCategory2Summary(cat2SummaryA, cat2SummaryB)
            row = reportData.Tables(StringTable.GetString2(300300)).NewRow
            row(StringTable.GetString2(300304)) = StringTable.GetString2(300308)
            row(StringTable.GetString2(300312)) = cat2SummaryA
            row(StringTable.GetString2(300316)) = cat2SummaryB
            row(StringTable.GetString2(300320)) = 1
            reportData.Tables(StringTable.GetString2(300324)).Rows.Add(row)

            totalsReader.ReadCategory3Summary(cat3SummaryA, cat3SummaryB)
            row = reportData.Tables(StringTable.GetString2(300328)).NewRow
            row(StringTable.GetString2(300332)) = StringTable.GetString2(300336)
            row(StringTable.GetString2(300340)) = cat3SummaryA
            row(StringTable.GetString2(300344)) = cat3SummaryB
            row(StringTable.GetString2(300348)) = 1
            reportData.Tables(StringTable.GetString2(300352)).Rows.Add(row)

            totalsReader.ReadCategory1Details(cat1DetailsA, cat1DetailsB)
            row = reportData.Tables(StringTable.GetString2(300356)).NewRow
            row(StringTable.GetString2(300360)) = StringTable.GetString2(300364)
            row(StringTable.GetString2(300368)) = cat1DetailsA
            ' The B value is written negated: if cat1DetailsB comes back as 150, the row holds
            ' -150. The two other details rows and both swapped rows follow the same rule.
            row(StringTable.GetString2(300372)) = cat1DetailsB * -1
            row(StringTable.GetString2(300376)) = 1
            reportData.Tables(StringTable.GetString2(300380)).Rows.Add(row)

            totalsReader.ReadCategory2Details(cat2DetailsA, cat2DetailsB)
            row = reportData.Tables(StringTable.GetString2(300384)).NewRow
            row(StringTable.GetString2(300388)) = StringTable.GetString2(300392)
            row(StringTable.GetString2(300396)) = cat2DetailsA
            row(StringTable.GetString2(300400)) = cat2DetailsB * -1
            row(StringTable.GetString2(300404)) = 1
            reportData.Tables(StringTable.GetString2(300408)).Rows.Add(row)

            totalsReader.ReadCategory3Details(cat3DetailsA, cat3DetailsB)
            row = reportData.Tables(StringTable.GetString2(300412)).NewRow
            row(StringTable.GetString2(300416)) = StringTable.GetString2(300420)
            row(StringTable.GetString2(300424)) = cat3DetailsA
            row(StringTable.GetString2(300428)) = cat3DetailsB * -1
            row(StringTable.GetString2(300432)) = 1
            reportData.Tables(StringTable.GetString2(300436)).Rows.Add(row)

            totalsReader.ReadUnfilteredTotals(unfilteredTotalsA, unfilteredTotalsB)
            row = reportData.Tables(StringTable.GetString2(300440)).NewRow
            row(StringTable.GetString2(300444)) = StringTable.GetString2(300448)
            row(StringTable.GetString2(300452)) = unfilteredTotalsA
            row(StringTable.GetString2(300456)) = unfilteredTotalsB
            row(StringTable.GetString2(300460)) = 1
            reportData.Tables(StringTable.GetString2(300464)).Rows.Add(row)

            totalsReader.ReadUnfilteredTotalsSwapped(unfilteredSwappedA, unfilteredSwappedB)
            row = reportData.Tables(StringTable.GetString2(300468)).NewRow
            row(StringTable.GetString2(300472)) = StringTable.GetString2(300476)
            row(StringTable.GetString2(300480)) = unfilteredSwappedA
            ' Negated like the details rows: an unfilteredSwappedB of 40 is stored as -40.
            row(StringTable.GetString2(300484)) = unfilteredSwappedB * -1
            row(StringTable.GetString2(300488)) = 1
            reportData.Tables(StringTable.GetString2(300492)).Rows.Add(row)

            totalsReader.ReadRangeTotalsSwapped(rangeSwappedA, rangeSwappedB)
            row = reportData.Tables(StringTable.GetString2(300496)).NewRow
            row(StringTable.GetString2(300500)) = StringTable.GetString2(300504)
            row(StringTable.GetString2(300508)) = rangeSwappedA
            row(StringTable.GetString2(300512)) = rangeSwappedB * -1
            row(StringTable.GetString2(300516)) = 1
            reportData.Tables(StringTable.GetString2(300520)).Rows.Add(row)

            ' After this line the reader is gone, so calling FillTotals again in the same load
            ' fails at its first reader call and goes to the Catch.
            totalsReader = Nothing
            row = reportData.Tables(StringTable.GetString2(300524)).NewRow
            ' The final row carries a single value, cat1TotalsB as read at the start of this
            ' method, and it is not negated.
            row(StringTable.GetString2(300528)) = cat1TotalsB
            reportData.Tables(StringTable.GetString2(300532)).Rows.Add(row)

        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(300536), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per record returned for the current client module and shift. The first three
    ''' fields are copied unchanged, the amount is stored as formatted text, and the last field is
    ''' 0.
    ''' </summary>
    Private Sub FillDetails()
        Dim row As DataRow
        Dim isql As String = ""
        Try
            ' Both ids are concatenated into the query text between string-table fragments.
            isql = StringTable.GetString2(300540) & AppState.ClientModuleId & StringTable.GetString2(300544) & AppState.ShiftId & ""
            With AppState.CurrentCommand
                .CommandType = CommandType.Text
                .CommandText = isql
                .Connection = AppState.DbConnection
                AppState.ActiveReader = .ExecuteReader
                If (AppState.ActiveReader.HasRows = True) Then
                    Do While AppState.ActiveReader.Read()
                        row = reportData.Tables(StringTable.GetString2(300548)).NewRow
                        row(StringTable.GetString2(300552)) = AppState.ActiveReader(StringTable.GetString2(300556))
                        row(StringTable.GetString2(300560)) = AppState.ActiveReader(StringTable.GetString2(300564))
                        row(StringTable.GetString2(300568)) = AppState.ActiveReader(StringTable.GetString2(300572))
                        ' The amount goes through Val, so non-numeric text becomes 0. It is then
                        ' formatted with the pattern held in AppState.AmountFormat.
                        row(StringTable.GetString2(300576)) = Format(Val(AppState.ActiveReader(StringTable.GetString2(300580))), AppState.AmountFormat)
                        row(StringTable.GetString2(300584)) = 0
                        reportData.Tables(StringTable.GetString2(300588)).Rows.Add(row)
                    Loop

                    ' Three rows of empty strings and 0 follow the data, but only when the query
                    ' returned at least one record. With no records the table gets neither kind of
                    ' row.
                    For i = 0 To 2
                        row = reportData.Tables(StringTable.GetString2(300592)).NewRow
                        row(StringTable.GetString2(300596)) = ""
                        row(StringTable.GetString2(300600)) = ""
                        row(StringTable.GetString2(300604)) = ""
                        row(StringTable.GetString2(300608)) = ""
                        row(StringTable.GetString2(300612)) = 0
                        reportData.Tables(StringTable.GetString2(300616)).Rows.Add(row)

                    Next
                End If

            End With

            AppState.ActiveReader.Close()
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(300620), ex.Message, "")
            ' The reader is closed on the error path too, so the shared command is left without an
            ' open reader.
            AppState.ActiveReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closes and disposes the loaded report, then drops references.
    ''' </summary>
    Private Sub ReportViewerForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        totalsReader = Nothing
        reportData = Nothing
        ' Load may fail before the report is created, so the guard avoids calling Close on
        ' Nothing.
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        viewer = Nothing
        controller = Nothing
    End Sub

    ''' <summary>
    ''' Steps run in a required order. The report file is loaded before its text objects are found,
    ''' the fills run before SetDataSource, and the viewer gets its source before its toolbar is
    ''' replaced. Any exception stops the remaining steps and is reported.
    ''' </summary>
    Private Sub ReportViewerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Reading My.Forms.TapeChartForm uses the project's default instance of that form and
            ' creates it if it does not exist yet.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            totalsReader = New PaymentTotalsReader
            report = New ReportDocument

            Dim indr As String
            ' The report path is AppState.LicenseKey with a string-table suffix appended, and
            ' ReportDocument.Load opens that file.
            indr = AppState.LicenseKey & StringTable.GetString2(300624)
            report.Load(indr)

            controller = New ReportController

            ' LoadHeaderInfo must come first because FillTotals uses beginningBalance, and the
            ' text objects below use headerName.
            LoadHeaderInfo()
            FillTotals()
            FillDetails()

            controller.FindTextObject(StringTable.GetString2(300628), report).Text = AppState.headerText1
            controller.FindTextObject(StringTable.GetString2(300632), report).Text = AppState.CurrentUser
            controller.FindTextObject(StringTable.GetString2(300636), report).Text = AppState.ContactInfo
            controller.FindTextObject(StringTable.GetString2(300640), report).Text = AppState.CurrentModule
            controller.FindTextObject(StringTable.GetString2(300644), report).Text = headerName
            ' DayNames is indexed by DayOfWeek, where Sunday is 0. For a Monday reference date
            ' under an English culture the text starts with "Monday", followed by a separator and
            ' the date in AppState.dateFormat.
            controller.FindTextObject(StringTable.GetString2(300648), report).Text = DateTimeFormatInfo.CurrentInfo.DayNames(AppState.ReferenceDate.DayOfWeek).ToString & StringTable.GetString2(300652) & Format(AppState.ReferenceDate, AppState.dateFormat)
            controller.SetReportDates(report, StringTable.GetString2(300656), StringTable.GetString2(300660))
            controller.FindTextObject(StringTable.GetString2(300664), report).Text = headerName

            controller.SetReportFooter(report, StringTable.GetString2(300668))
            ' Binding happens after all three fill methods, so the report receives the grid,
            ' totals and detail rows together.
            report.SetDataSource(reportData) 'Populate with data

            If printOnly = False Then
                With viewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(viewer)
                viewer.ReportSource = report

                ' Only with ShowParameters set does the controller receive the report's name,
                ' date, kind and document, and then swap the viewer's toolbar buttons. This
                ' happens after the viewer is added and given its source.
                If AppSettings.ShowParameters = True Then
                    With controller
                        .ReportName = StringTable.GetString2(300672)
                        .ReportDate = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)
                        .ReportKind = 1
                        .ReportDocument = report
                        .ReplaceToolbarButtons(viewer)
                    End With
                End If
            Else
                ' Prints one collated copy; 0 for both the start and end page requests every page.
                ' Closing afterwards raises FormClosed, which closes and disposes the report, and
                ' ShowDialog then returns to the caller.
                report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(errorSource & StringTable.GetString2(300676), ex.Message, "")
        End Try
    End Sub

End Class
