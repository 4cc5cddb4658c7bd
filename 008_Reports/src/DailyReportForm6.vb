' Builds and shows a daily exception report for one date: a Crystal Reports document fed by a data
' set holding one summary row per category. ShowReport stores the caller's print flags and date,
' then opens the form modally. Load clamps the date picker, creates the controller, data set and
' repository, and runs btnShow_Click, which is also the button handler. That handler points the
' repository at the picked date, reloads the report file, writes header text, appends five
' computed rows, writes footer text and binds the data set. Depending on the flags it then
' exports, prints and closes, or shows the report in the viewer.
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices

Public Class DailyReportForm6

    ' module variables
    Private moduleName As String = Resources2.StringTable.GetString2(362708)
    Private controller As ReportController = Nothing
    Private reportData As ReportDataSet13 = Nothing
    Private repository As ReportRepository2 = Nothing
    Private report As ReportDocument = Nothing
    ''' <summary>
    ''' Created together with the form. btnShow_Click docks it, adds it to the form's controls and
    ''' gives it the report. FormClosed drops the reference.
    ''' </summary>
    Private viewer As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Set by ShowReport before ShowDialog and only read in btnShow_Click, so they hold for every
    ''' reload while the form is open.
    ''' </summary>
    Private printOnly As Boolean
    Private silentPrint As Boolean
    ''' <summary>
    ''' Date the caller asked for. Load clamps it into the picker's allowed range, and from then on
    ''' only the picker value is used.
    ''' </summary>
    Private selectedDate As DateTime

    ''' <summary>
    ''' Category code written into the first column of each exception row. Cash sales and check
    ''' cashing both use Sales, memo and handing money both use Memo, and payback uses Payback.
    ''' </summary>
    Private Enum RowKind As Integer
        Sales = 0
        Memo
        Payback
    End Enum

#Region "   Form Events"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Entry point for callers. Storing the fields before ShowDialog matters, because Load runs
    ''' inside ShowDialog and reads them right away.
    ''' </summary>
    Public Sub ShowReport(ByVal bPrint As Boolean, ByVal dtReport As DateTime, Optional ByVal bSilentPrint As Boolean = False)
        ' purpose:  If bSilentPrint is true then it means we only want
        '           to print the daily exception report and not show it 
        '           on screen. This is used in ConsolidateMainReports().

        Try
            Me.printOnly = bPrint
            Me.silentPrint = bSilentPrint
            Me.selectedDate = dtReport
            ' Blocks until the form closes. When printOnly or silentPrint ends the form during
            ' Load, this returns once that first build has finished.
            Me.ShowDialog()

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362712), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the report engine document when the form closes. Clearing the other fields lets a
    ''' later ShowDialog on the same instance start from fresh objects created in Load.
    ''' </summary>
    Private Sub DailyReportForm6_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
    Handles MyBase.FormClosed
        Me.controller = Nothing
        Me.reportData = Nothing
        Me.repository = Nothing
        Me.viewer = Nothing
        ' The report is Nothing if Load failed before btnShow_Click ran, so Close and Dispose are
        ' only called on a document that was created.
        If Me.report IsNot Nothing Then
            Me.report.Close()
            Me.report.Dispose()
        End If
        Me.report = Nothing
    End Sub

    Private Sub DailyReportForm6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' set member data
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            With Me.dtpDate
                .CustomFormat = AppState.dateFormat
                .Format = DateTimePickerFormat.Custom
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                ' The picker is clamped down to ReferenceDate because MaxDate was just set, and a
                ' later Value would be rejected. Dates before LastClosedDate are clamped up to MinDate.
                If Me.selectedDate.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                ElseIf Me.selectedDate.Date < .MinDate Then
                    .Value = .MinDate
                Else
                    .Value = Me.selectedDate.Date
                End If
            End With

            ' Created here, before the btnShow_Click call, because that handler and every row
            ' helper use them. They are recreated on each Load.
            controller = New ReportController
            reportData = New ReportDataSet13
            repository = New ReportRepository2

            ' Builds the report once at startup, so the user sees it without pressing the button.
            Me.btnShow_Click(sender, e)

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362716), exp.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim reportPath As String = ""

        Try
            With Me.repository
                ' The picked date goes to the repository before any row helper queries it, since
                ' the later Load calls take no date argument.
                Call .SetReportDate(Me.dtpDate.Value.Date)
            End With

            '  Load a report based on the name of the form.
            reportPath = AppState.LicenseKey & Resources2.StringTable.GetString2(362720)
            ' On a reload the old document is released first. The viewer's source is cleared
            ' before Dispose so the viewer never points at a disposed document.
            If report IsNot Nothing Then
                Me.viewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument

            Call report.Load(reportPath)
            ' Without this clear, each click would append a second set of exception rows to the
            ' ones from the previous build.
            Call Me.reportData.Clear()

            Call Me.SetHeaderText()

            ' added to force access of shared tables in Crystal
            Call AddCashSalesRow()
            ' The call order sets the row order in ExceptionTable. Each helper catches its own
            ' errors, so one failing category still leaves the other rows in the report.
            Call AddCheckCashingRow()
            Call AddMemoRow()
            Call AddHandingMoneyRow()
            Call AddPaybackRow()

            ' added September 28, 2008

            Call Me.SetFooterText()

            ' bind the data to the report
            Call report.SetDataSource(Me.reportData)

            ' Silent mode always exports, whatever the system setting. The form stays open for the
            ' print step only when printOnly is also set.
            If Me.silentPrint = True Then
                ' if bSilentPrint = True than we force the export
                ' regardless of the system setting for write PDF
                ' and close the form.

                If Directory.Exists(AppState.ServerHost) = False Then Call Directory.CreateDirectory(AppState.ServerHost)
                ' The export folder is created just before this call, so the export does not fail
                ' on a missing directory.
                Call controller.ExportReportToDisk(report, Resources2.StringTable.GetString2(362724), "", "")
                If Me.printOnly = False Then Call Me.Close()
            End If

            ' When printOnly is set, the report goes straight to the printer and the form closes.
            ' Otherwise the viewer is set up to fill the form without its group tree.
            If Me.printOnly = True Then
                ' print report to standard printer

                Call report.PrintToPrinter(1, True, 0, 0)
                Call Me.Close()
            Else
                With Me.viewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
            End If

            ' show the report
            Me.Controls.Add(Me.viewer)
            Me.viewer.ReportSource = Me.report
            ' The viewer toolbar is replaced only when ShowParameters is on. The controller then
            ' gets the name, the date, a kind code and the document it needs for its own buttons.
            If AppSettings.ShowParameters = True Then
                With controller
                    .ReportName = Resources2.StringTable.GetString2(362728)
                    ' This label uses AppState.ReferenceDate, not the date chosen in the picker.
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 8
                    .ReportDocument = Me.report
                    Call .ReplaceToolbarButtons(Me.viewer)
                End With
            End If

        Catch exp As ComponentModel.Win32Exception
            ' 1223 is the Win32 code for an operation the user cancelled. In that case the form
            ' just closes, with no error message.
            If exp.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362732), exp.Message, "")
            End If
        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362736), exp.Message, "")
        End Try
    End Sub

#End Region

#Region "   Classes"
    ''' <summary>
    ''' Cash sales total: the six amount columns of every detail row are summed into a gross figure,
    ''' the single amount column of every totals row is summed into a deduction, and one Sales row
    ''' carries gross minus deduction.
    ''' </summary>
    Private Sub AddCashSalesRow()
        ' purpose:  Insert row for Cash Sales

        Dim detailTable As System.Data.DataTable = Nothing
        Dim totalsTable As System.Data.DataTable = Nothing
        Dim grossAmount As Double = 0
        Dim deductAmount As Double = 0
        Dim newRow As System.Data.DataRow = Nothing

        Try
            detailTable = Me.repository.LoadDetailTable(0)
            If IsNothing(detailTable) = False Then

                For i As Integer = 0 To detailTable.Rows.Count - 1
                    grossAmount = Val(grossAmount + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362740))) + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362744))) + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362748))) + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362752))) + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362756))) + Val(detailTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362760))))
                    ' The running total is formatted with AppState.AmountFormat and parsed back after
                    ' every row. Rounding therefore happens per row, not once at the end.
                    grossAmount = CDbl(Format(grossAmount, AppState.AmountFormat))
                Next
            End If

            totalsTable = Me.repository.LoadTotalsTable(0)
            If IsNothing(totalsTable) = False Then
                For i As Integer = 0 To totalsTable.Rows.Count - 1
                    ' Same per-row rounding as the gross loop, so both sides are rounded the same
                    ' way before they are subtracted.
                    deductAmount = Val(deductAmount + Val(totalsTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362764))))
                    deductAmount = CDbl(Format(deductAmount, AppState.AmountFormat))
                Next

            End If

            ' The row is added even when both tables are Nothing, in which case the amount shows
            ' as 0 in AmountFormat.
            newRow = Me.reportData.ExceptionTable.NewRow()
            newRow(Resources2.StringTable.GetString2(362768)) = RowKind.Sales
            newRow(Resources2.StringTable.GetString2(362772)) = Resources2.StringTable.GetString2(362776)
            newRow(Resources2.StringTable.GetString2(362780)) = Resources2.StringTable.GetString2(362784)
            ' Example: gross 120.00 and deductions 15.50 give 104.50 in the amount column.
            newRow(Resources2.StringTable.GetString2(362788)) = Format(grossAmount - deductAmount, AppState.AmountFormat)
            Me.reportData.ExceptionTable.Rows.Add(newRow)


        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362792), exp.Message, "")
        Finally
            newRow = Nothing
            detailTable = Nothing
            totalsTable = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' For each sales row, the check rows and the paid rows whose range covers that row's sequence
    ''' number are totalled, and the two totals are compared. Only gaps of at least 0.05 in size are
    ''' added to the Sales row's running difference.
    ''' </summary>
    Private Sub AddCheckCashingRow()
        ' purpose:  Insert row for check cashing in the order

        Dim salesTable As System.Data.DataTable = Nothing
        Dim checkTable As System.Data.DataTable = Nothing
        Dim paidTable As System.Data.DataTable = Nothing
        Dim checkAmount As Double = 0
        Dim difference As Double = 0
        Dim totalDifference As Double = 0
        Dim paidAmount As Double = 0
        Dim newRow As System.Data.DataRow = Nothing
        Dim sequence As Integer = 0
        Dim index As Integer = -1

        Try
            salesTable = Me.repository.LoadDailyTable(True)
            checkTable = Me.repository.LoadSummaryTable()
            paidTable = Me.repository.LoadWeeklyTable()

            ' All three tables must load, or the loop is skipped and a zero total row is still
            ' written.
            If IsNothing(salesTable) = False And IsNothing(checkTable) = False And IsNothing(paidTable) = False Then

                For i As Integer = 0 To salesTable.Rows.Count - 1
                    ' changed to be based on invoice sequence to prevent wrong bin sequencing in
                    ' popup rptCloseOut
                    sequence = salesTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362796))

                    ' check cash if it exists
                    checkAmount = 0
                    index = -1
                    ' The scan skips rows whose first compared column is below the sequence and
                    ' stops at the first row whose second column is above it. The early exit
                    ' relies on the check rows being ordered by sequence.
                    For j As Integer = 0 To checkTable.Rows.Count - 1
                        If Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362800))) < sequence Then
                            Continue For
                        ElseIf Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362804))) > sequence Then
                            Exit For
                        Else
                            checkAmount = checkAmount + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362808))) + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362812))) + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362816))) + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362820))) + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362824))) + Val(checkTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362828)))
                            checkAmount = CDbl(Format(checkAmount, AppState.AmountFormat))
                            index = j
                        End If
                    Next

                    ' remove from the collection item at index iIndex

                    Do While index > -1
                        ' Removes rows index down to 0, so matched rows and any skipped rows
                        ' before them are gone before the next sales row is processed. Example:
                        ' index 3 removes rows 3, 2, 1 and 0.
                        Call checkTable.Rows.RemoveAt(index)
                        index = index - 1
                    Loop

                    ' add up the amount
                    index = -1
                    paidAmount = 0
                    ' The same range test and removal as for checks, applied to the paid table's
                    ' single amount column.
                    For j As Integer = 0 To paidTable.Rows.Count - 1
                        If Val(paidTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362832))) < sequence Then
                            Continue For
                        ElseIf Val(paidTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362836))) > sequence Then
                            Exit For
                        Else
                            paidAmount = Val(paidAmount + Val(paidTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362840))))
                            paidAmount = CDbl(Format(paidAmount, AppState.AmountFormat))
                            index = j
                        End If
                    Next

                    Do While index > -1
                        Call paidTable.Rows.RemoveAt(index)
                        index = index - 1
                    Loop

                    index = -1
                    difference = Val(CDbl(Format(checkAmount, AppState.AmountFormat)) - CDbl(Format(paidAmount, AppState.AmountFormat)))
                    ' Example: checks 10.00 against paid 9.97 gives 0.03, which is ignored;
                    ' against 9.90 it gives 0.10, which is added to the total.
                    If difference >= 0.05 Or difference <= -0.05 Then
                        totalDifference = Val(Format(totalDifference + difference, AppState.AmountFormat))
                    End If

                    checkAmount = 0
                    paidAmount = 0
                    sequence = 0
                    newRow = Nothing

                Next
            End If

            ' add total to data table
            newRow = Me.reportData.ExceptionTable.NewRow()
            ' One total row is written after the loop, whatever the number of sales rows and
            ' including none.
            newRow(Resources2.StringTable.GetString2(362844)) = RowKind.Sales
            newRow(Resources2.StringTable.GetString2(362848)) = Resources2.StringTable.GetString2(362852)
            newRow(Resources2.StringTable.GetString2(362856)) = Resources2.StringTable.GetString2(362860)
            newRow(Resources2.StringTable.GetString2(362864)) = Format(totalDifference, AppState.AmountFormat)
            Me.reportData.ExceptionTable.Rows.Add(newRow)

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362868), exp.Message, "")
        Finally
            newRow = Nothing
            salesTable = Nothing
            checkTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Memo total over all orders in the status table loaded with True: each order's own amount,
    ''' plus its filtered rows, minus its filtered summary deductions.
    ''' </summary>
    Private Sub AddMemoRow()
        ' purpose:  Insert S.O. Memo Row

        Dim statusTable As System.Data.DataTable = Nothing
        Dim summaryTable As System.Data.DataTable = Nothing
        Dim filteredTable As System.Data.DataTable = Nothing
        Dim memoAmount As Double = 0
        Dim orderId As Integer = 0
        Dim newRow As DataRow = Nothing
        Dim deductAmount As Double = 0

        Try

            statusTable = Me.repository.LoadStatusTable(True)
            If IsNothing(statusTable) = False Then
                For i As Integer = 0 To statusTable.Rows.Count - 1
                    orderId = statusTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362872))
                    memoAmount = Val(memoAmount + Val(statusTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362876))))
                    ' Two repository queries run for every status row, each keyed by that row's
                    ' order id.
                    filteredTable = Me.repository.LoadFilteredTable(True, orderId)
                    If IsNothing(filteredTable) = False Then
                        For j As Integer = 0 To filteredTable.Rows.Count - 1
                            memoAmount = Val(memoAmount + Val(filteredTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362880))))
                        Next
                    End If
                    summaryTable = Me.repository.LoadFilteredSummary(True, orderId)
                    If IsNothing(summaryTable) = False Then
                        For j As Integer = 0 To summaryTable.Rows.Count - 1
                            deductAmount = Val(deductAmount + Val(summaryTable.Rows.Item(j).Item(Resources2.StringTable.GetString2(362884))))
                        Next
                    End If
                Next

                ' Unlike cash sales, rounding happens once here on the final sums, not after each
                ' row.
                memoAmount = CDbl(Format(memoAmount, AppState.AmountFormat))
                deductAmount = CDbl(Format(deductAmount, AppState.AmountFormat))
                ' The memo row is only written when the status table loaded. With no table, no
                ' memo row appears at all.
                newRow = Me.reportData.ExceptionTable.NewRow()
                newRow(Resources2.StringTable.GetString2(362888)) = RowKind.Memo
                newRow(Resources2.StringTable.GetString2(362892)) = Resources2.StringTable.GetString2(362896)
                newRow(Resources2.StringTable.GetString2(362900)) = Resources2.StringTable.GetString2(362904)
                newRow(Resources2.StringTable.GetString2(362908)) = Format(memoAmount - deductAmount, AppState.AmountFormat)
                Me.reportData.ExceptionTable.Rows.Add(newRow)
            End If

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362912), exp.Message, "")
        Finally
            newRow = Nothing
            statusTable = Nothing
            summaryTable = Nothing
            filteredTable = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Handing money total: status, filtered and summary tables loaded with False and order id 0,
    ''' summed without per-order lookups. It gives handed amounts minus deductions.
    ''' </summary>
    Private Sub AddHandingMoneyRow()
        ' purpose:  Insert row for handing money
        Dim newRow As DataRow = Nothing
        Dim statusTable As System.Data.DataTable = Nothing
        Dim filteredTable As System.Data.DataTable = Nothing
        Dim summaryTable As System.Data.DataTable = Nothing
        Dim handedAmount As Double = 0
        Dim deductAmount As Double = 0

        Try
            statusTable = Me.repository.LoadStatusTable(False)
            If IsNothing(statusTable) = False Then

                For i As Integer = 0 To statusTable.Rows.Count - 1
                    handedAmount = Val(handedAmount + Val(statusTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362916))))
                Next
            End If

            ' Loaded once for all handing-money entries, with order id 0, rather than once per
            ' status row as in AddMemoRow.
            filteredTable = Me.repository.LoadFilteredTable(False, 0)
            If IsNothing(filteredTable) = False Then
                For i As Integer = 0 To filteredTable.Rows.Count - 1
                    handedAmount = Val(handedAmount + Val(filteredTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362920))))
                Next
            End If
            summaryTable = Me.repository.LoadFilteredSummary(False, 0)
            If IsNothing(summaryTable) = False Then
                For i As Integer = 0 To summaryTable.Rows.Count - 1
                    deductAmount = Val(deductAmount + Val(summaryTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362924))))
                Next
            End If

            newRow = Me.reportData.ExceptionTable.NewRow()
            ' Uses the Memo kind, the same code as the S.O. memo row.
            newRow(Resources2.StringTable.GetString2(362928)) = RowKind.Memo
            newRow(Resources2.StringTable.GetString2(362932)) = Resources2.StringTable.GetString2(362936)
            newRow(Resources2.StringTable.GetString2(362940)) = Resources2.StringTable.GetString2(362944)
            newRow(Resources2.StringTable.GetString2(362948)) = Format(handedAmount - deductAmount, AppState.AmountFormat)
            Me.reportData.ExceptionTable.Rows.Add(newRow)

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362952), exp.Message, "")
        Finally
            newRow = Nothing
            statusTable = Nothing
            filteredTable = Nothing
            summaryTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Payback total: amounts from the monthly table and from the count table are summed and
    ''' written as one negative figure.
    ''' </summary>
    Private Sub AddPaybackRow()
        ' purpose:  Insert row for payback
        Dim newRow As System.Data.DataRow = Nothing
        Dim monthlyTable As System.Data.DataTable = Nothing
        Dim countTable As System.Data.DataTable = Nothing
        Dim paybackAmount As Double = 0

        Try
            monthlyTable = Me.repository.LoadMonthlyTable()
            If IsNothing(monthlyTable) = False Then
                For i As Integer = 0 To monthlyTable.Rows.Count - 1
                    paybackAmount = Val(paybackAmount + Val(monthlyTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362956))))
                Next
            End If
            ' added exclude 
            countTable = Me.repository.LoadCountTable(0) ' payback changes

            If IsNothing(countTable) = False Then
                For i As Integer = 0 To countTable.Rows.Count - 1
                    paybackAmount = Val(paybackAmount + Val(countTable.Rows.Item(i).Item(Resources2.StringTable.GetString2(362960))))
                Next

            End If

            newRow = Me.reportData.ExceptionTable.NewRow()
            newRow(Resources2.StringTable.GetString2(362964)) = RowKind.Payback
            newRow(Resources2.StringTable.GetString2(362968)) = Resources2.StringTable.GetString2(362972)
            newRow(Resources2.StringTable.GetString2(362976)) = Resources2.StringTable.GetString2(362980)
            ' The sum is negated before formatting. Example: paybacks of 20.00 and 5.50 show as
            ' -25.50.
            newRow(Resources2.StringTable.GetString2(362984)) = Format(-1 * paybackAmount, AppState.AmountFormat)
            Me.reportData.ExceptionTable.Rows.Add(newRow)


        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(362988), exp.Message, "")
        Finally
            newRow = Nothing
            monthlyTable = Nothing
            countTable = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Fills the report's named header text objects from application state. If one lookup or
    ''' assignment throws, the rest are skipped and keep their design-time text.
    ''' </summary>
    Private Sub SetHeaderText()
        Try
            '  location and name of employees so that manager
            '  can identify contact
            With Me.controller
                .FindTextObject(Resources2.StringTable.GetString2(362992), Me.report).Text = AppState.headerText1
                .FindTextObject(Resources2.StringTable.GetString2(362996), Me.report).Text = AppState.CurrentUser
                .FindTextObject(Resources2.StringTable.GetString2(363000), Me.report).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(363004), Me.report).Text = AppState.CurrentModule
            End With

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(363008), exp.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the footer text objects, one of them with the picker date converted to text by the
    ''' current culture. The controller then sets the date and footer fields, using the same
    ''' stop-at-first-failure handling as the header.
    ''' </summary>
    Private Sub SetFooterText()
        ' purpose:  Insert the cashier name in credits

        Try
            With Me.controller
                .FindTextObject(Resources2.StringTable.GetString2(363012), Me.report).Text = AppState.DisabledMessage
                '  location and name of employees so that manager
                '  can identify contact
                .FindTextObject(Resources2.StringTable.GetString2(363016), Me.report).Text = Resources2.StringTable.GetString2(363020) & Me.dtpDate.Value
            End With

            ' update the crystal version numbers if they have become available

            With Me.controller
                ' Runs after the text objects are set and before the data source is bound in
                ' btnShow_Click.
                Call .SetReportDates(Me.report, Resources2.StringTable.GetString2(363024), Resources2.StringTable.GetString2(363028))
                Call .SetReportFooter(Me.report, Resources2.StringTable.GetString2(363032))
            End With

        Catch exp As Exception
            AppState.HandleError(Me.moduleName & Resources2.StringTable.GetString2(363036), exp.Message, "")
        End Try
    End Sub

#End Region


End Class
