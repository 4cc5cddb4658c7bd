' Builds and shows a daily collection report in a Crystal Reports viewer for one date chosen
' inside the open period. ShowReport stores the print, export and date choices and opens the form
' modally. Load then clamps the date, sets defaults and calls btnShow_Click, which reloads the
' template, fills header texts, fonts and suppression, and calls GetReportRecord to fill the typed
' dataset before binding it. GetReportRecord runs a series of queries that all take the same date
' parameter, uses ComputeBeginningARBalance and ComputeBreakDown for per-key figures, and merges
' three row sources into one working table plus a single totals row. The deposit check box decides
' which filter fragments are appended to the SQL, so btnShow_Click must set those fields before
' GetReportRecord runs. The called methods report their own errors through AppState.HandleError
' and return, so btnShow_Click goes on to bind whatever rows were built.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports ELTETIX.Libraries.Enumerations
Imports Resources2

''' <summary>
''' Modal report form that keeps one ReportDocument open at a time. The document and the typed
''' dataset are rebuilt on every btnShow_Click, the viewer is rebound, and FormClosed releases them.
''' </summary>
Public Class DailyReportForm
    ''' <summary>
    ''' Prefix for every error title this form passes to AppState.HandleError; each call site
    ''' appends its own suffix from the string table.
    ''' </summary>
    Dim mReportName As String = StringTable.GetString2(304336)
    ''' <summary>
    ''' Replaced with a new instance on every build, so rows from an earlier date or check box state
    ''' never carry over into the next report.
    ''' </summary>
    Dim objDataSet As ReportDataSet42
    ''' <summary>
    ''' Only one document is kept open. btnShow_Click closes and disposes the previous one before
    ''' loading the template again, and FormClosed does the same for the last one.
    ''' </summary>
    Dim objReportDocument As ReportDocument
    ''' <summary>
    ''' Set only through ShowReport. When True, btnShow_Click sends the built report to the printer
    ''' and closes the form, instead of leaving it open for viewing.
    ''' </summary>
    Dim mblnDirectPrint As Boolean = False
    ''' <summary>
    ''' Created once with the form and reused across builds; only its ReportSource and layout
    ''' properties are set again on each build.
    ''' </summary>
    Dim mCrystalReportViewer As New CrystalReportViewer
    ''' <summary>
    ''' Created in Load just before the first btnShow_Click. Every template text lookup, font
    ''' change, footer, export and toolbar change goes through it, so it must exist before any build
    ''' runs.
    ''' </summary>
    Dim objDepositReportSection As ReportController
    ''' <summary>
    ''' Set only through ShowReport. When True, each build exports the report before any print or
    ''' display step, and closes the form afterwards unless direct printing was also requested.
    ''' </summary>
    Dim mblnExportToPDF As Boolean
    Dim mstrExportPath As String = ""
    ''' <summary>
    ''' Date requested by the caller through ShowReport. Load clamps it into the picker's allowed
    ''' range rather than using it directly.
    ''' </summary>
    Dim mDate As Date
    ''' <summary>
    ''' The three filter fragments are SQL text appended to queries in GetReportRecord and
    ''' ComputeBeginningARBalance. btnShow_Click loads them from the string table when chkDeposit is
    ''' unchecked and empties them when it is checked, so with deposits included they add nothing to
    ''' any query.
    ''' </summary>
    Dim mstrDepositFilter As String = ""
    Dim mstrNotDepositFilter As String = ""
    Dim mstrAllocationFilter As String = ""

    ''' <summary>
    ''' Releases the report document when the form closes, whatever path closed it: the user, a
    ''' print, an export or a cancelled print dialog. Close runs before Dispose. The Nothing check
    ''' covers a form that closed before any template was loaded.
    ''' </summary>
    Private Sub arpt10_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objDepositReportSection = Nothing
        objDataSet = Nothing
        mCrystalReportViewer = Nothing
        If objReportDocument IsNot Nothing Then
            objReportDocument.Close()
            objReportDocument.Dispose()
        End If
        objReportDocument = Nothing
    End Sub

    ''' <summary>
    ''' Runs when ShowDialog opens the form, so the fields set by ShowReport are already in place.
    ''' It prepares the date picker, selects the deposit option, creates the report controller and
    ''' then builds the report immediately by calling btnShow_Click.
    ''' </summary>
    Private Sub arpt10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        With dtpDaily
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = AppState.dateFormat
            ' MinDate is set before MaxDate, and the picker rejects a MaxDate below its MinDate.
            ' AppState.LastClosedDate must therefore not be later than AppState.ReferenceDate, or
            ' this block throws before any report is built.
            .MinDate = AppState.LastClosedDate
            .MaxDate = AppState.ReferenceDate
            ' Clamps the requested date into the allowed range. With MinDate on day 1 and MaxDate
            ' on day 10, a request for day 15 shows day 10, a request from the month before shows
            ' day 1, and a request for day 5 is kept as it is.
            If mDate > .MaxDate Then
                .Value = .MaxDate
            ElseIf mDate < .MinDate Then
                .Value = .MinDate
            Else
                .Value = mDate
            End If
            .CalendarTodayDate = AppState.ReferenceDate
        End With

        ' Deposits are included by default, so the first build runs with all three filter
        ' fragments empty.
        chkDeposit.Checked = True
        ' Must be created before the btnShow_Click call below, which uses it for every lookup in
        ' the template.
        objDepositReportSection = New ReportController
        Me.Controls.Add(mCrystalReportViewer)
        ' Builds the report as soon as the form loads. In print or export mode, this same call
        ' also closes the form, so the user never has to click the button.
        btnShow_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Entry point for callers. It stores the print, export and date choices in fields and then
    ''' opens the form modally, so Load and the first btnShow_Click already see them. It returns
    ''' only after the form has closed, and any error from the dialog is reported rather than
    ''' rethrown.
    ''' </summary>
    Public Sub ShowReport(ByVal blnDirectPrint As Boolean, ByVal Bydate As Date, Optional ByVal blnExportToPDF As Boolean = False)
        Try
            mblnDirectPrint = blnDirectPrint
            mblnExportToPDF = blnExportToPDF
            mDate = Bydate
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(mReportName & StringTable.GetString2(304380), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report for the picked date. It reloads the template, fills header texts
    ''' and fonts, sets the deposit filters, fills and binds the dataset, and then exports, prints
    ''' or displays the result. Load calls it once; each click repeats the full rebuild with the
    ''' current picker value and check box state.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As System.EventArgs) Handles btnShow.Click

        Dim spath As String
        Try
            ' The template path is built by appending a string-table suffix to
            ' AppState.LicenseKey; the Load call below reads the template from that path.
            spath = AppState.LicenseKey & StringTable.GetString2(304384)

            If objReportDocument IsNot Nothing Then
                ' The viewer is detached before the old document is closed and disposed, so it
                ' holds no reference to a document that has been released.
                mCrystalReportViewer.ReportSource = Nothing
                objReportDocument.Close()
                objReportDocument.Dispose()
            End If
            objReportDocument = New ReportDocument
            objReportDocument.Load(spath)
            ' A new empty dataset for this build. GetReportRecord fills it, and SetDataSource
            ' binds it further down.
            objDataSet = New ReportDataSet42

            With objDepositReportSection
                ' The header texts are filled from application state on every build, because each
                ' reload starts from the template and keeps none of the values set earlier.
                .FindTextObject(StringTable.GetString2(304388), objReportDocument).Text = AppState.headerText1
                .FindTextObject(StringTable.GetString2(304392), objReportDocument).Text = AppState.CurrentUser
                .FindTextObject(StringTable.GetString2(304396), objReportDocument).Text = AppState.ContactInfo
                .FindTextObject(StringTable.GetString2(304400), objReportDocument).Text = AppState.CurrentModule
                .FindTextObject(StringTable.GetString2(304404), objReportDocument).Text = AppState.AppName
                .FindTextObject(StringTable.GetString2(304408), objReportDocument).Text = AppState.MessageTokenOne
            End With
            ' The footer text comes from the string table and is set through the controller rather
            ' than directly on the document.
            objDepositReportSection.SetReportFooter(objReportDocument, StringTable.GetString2(304412))

            ' SetFont catches its own errors. A failing field lookup there stops only the
            ' remaining font changes, and this build carries on.
            SetFont()

            'New Code to hide if ever the Deposit will turn of deposit createdBy and createdDate
            If Not chkDeposit.Checked Then
                ' With deposits excluded, the three filter fragments are loaded and one template
                ' text object is hidden. The fragments must be set here, before GetReportRecord,
                ' because its queries and ComputeBeginningARBalance read them while building their
                ' SQL.
                mstrDepositFilter = StringTable.GetString2(304416)
                mstrNotDepositFilter = StringTable.GetString2(304420)
                mstrAllocationFilter = StringTable.GetString2(304424)

                objDepositReportSection.FindTextObject(StringTable.GetString2(304428), objReportDocument).ObjectFormat.EnableSuppress = True
            Else
                'Disabling Suppress
                mstrAllocationFilter = ""
                ' The fragments are cleared on this path because the fields keep their values
                ' between clicks. Without this, unchecking the box and then checking it again
                ' would still filter every query.
                mstrDepositFilter = ""
                mstrNotDepositFilter = ""
                objDepositReportSection.FindTextObject(StringTable.GetString2(304432), objReportDocument).ObjectFormat.EnableSuppress = False
            End If

            'Setting the Total to Compute
            GetReportRecord()

            ' GetReportRecord has already filled objDataSet at this point. It reports and swallows
            ' its own errors, so this line is reached even when the dataset is only partly filled.
            objDepositReportSection.FindTextObject(StringTable.GetString2(304436), objReportDocument).Text = AppState.DisabledMessage

            ' Assigning the Date to Text converts it to a string with the current culture's date
            ' format, not with AppState.dateFormat, which the picker uses.
            objDepositReportSection.FindTextObject(StringTable.GetString2(304440), objReportDocument).Text = dtpDaily.Value

            objDepositReportSection.SetReportDates(objReportDocument, StringTable.GetString2(304444), StringTable.GetString2(304448))
            ' Binding happens only after every table is filled; the viewer shows the data only
            ' once ReportSource is set further down.
            objReportDocument.SetDataSource(objDataSet)

            If mblnExportToPDF Then

                ' Creates the AppState.ServerHost folder if it is missing, before the export runs.
                ' The export itself is given a name from the string table and two empty arguments.
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If

                objDepositReportSection.ExportReportToDisk(objReportDocument, StringTable.GetString2(304452), "", "")
                ' In export-only mode, the form closes after the export. Close does not end this
                ' method, so the steps below still run.
                If Not mblnDirectPrint Then Me.Close()
            End If

            If mblnDirectPrint Then
                ' Prints one collated copy; a start page and end page of 0 ask Crystal Reports for
                ' all pages. When an export was also requested, it has already run above, so both
                ' outputs are produced before the form closes.
                objReportDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If

            ' The viewer layout is set again on every build: the viewer fills the form and the
            ' group tree is hidden.
            With mCrystalReportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' Only when AppSettings.ShowParameters is set does the controller receive the report
            ' name, the formatted date, the kind and the document, and then replace the viewer's
            ' toolbar buttons.
            If AppSettings.ShowParameters Then
                With objDepositReportSection
                    .ReportName = StringTable.GetString2(304456)
                    .ReportDate = DateFormatting.FormatDate(dtpDaily.Value, False, True, True)
                    .ReportKind = 1
                    .ReportDocument = objReportDocument
                    .ReplaceToolbarButtons(mCrystalReportViewer)
                End With
            End If

            Me.Controls.Add(mCrystalReportViewer)
            ' Setting ReportSource is what makes the viewer render the document that was just
            ' bound.
            mCrystalReportViewer.ReportSource = objReportDocument

        Catch ex As Win32Exception

            ' Win32 error 1223 is a print dialog the user cancelled. On it, the form closes quietly
            ' instead of reporting an error.
            If ex.NativeErrorCode = 1223 Then
                'Cancelled 
                Me.Close()
            Else
                ' Any other Win32 failure is reported like a general error, and the form stays
                ' open.
                AppState.HandleError(mReportName & StringTable.GetString2(304460), ex.Message, "")
            End If

        Catch ex As Exception
            ' Any other failure ends this build at the failing step and is reported. The form is
            ' not closed here.
            AppState.HandleError(mReportName & StringTable.GetString2(304464), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills objDataSet.DailyCollection and objDataSet.DailyCollectionTotal for the picked date.
    ''' Rows from three queries are merged into one working table: the daily collection query,
    ''' joined with beginning balances, breakdown adjustments and payments; the previous-collection
    ''' query; and the allocation query. Every row that is added also adds into a single totals row.
    ''' The merged rows are sorted and then copied into the typed table.
    ''' </summary>
    Private Sub GetReportRecord()

        Dim dblARPaid As Double
        Dim dblARAccountingBegin As Double
        Dim dtPayments As DataTable = Nothing
        Dim dtDailyCollection As DataTable
        Dim dtAllocation As DataTable = Nothing
        Dim dtAllocationPaid As DataTable = Nothing
        Dim dtComputedTotal As DataTable = Nothing
        Dim dtARBeginning As DataTable
        Dim dtPrevCollection As DataTable = Nothing
        Dim dtPrevPayments As DataTable = Nothing
        Dim dtBreakDown As New DataTable
        Dim dvData As DataView = Nothing
        Dim intCtr As Integer
        Dim intARTransactionKey As Integer
        Dim dtNewItem As DataRow
        Dim drComputedTotal As DataRow
        Dim strColumnName As String = ""
        Dim strCondition As String = ""

        Try
            Dim strSQL As String
            Dim strBreakDownSQL As String
            Dim dtBreakDownSource As DataTable
            Dim intBreakCtr As Integer
            Dim intViewCtr As Integer
            Dim intColCtr As Integer

            dtARBeginning = New DataTable
            dtDailyCollection = New DataTable

            ' Every query in this method takes the same single date parameter: the picker's value
            ' formatted by DateFormatting.FormatDate with the same arguments, so all the queries
            ' see the same day.
            strCondition = StringTable.GetString2(304468)
            strSQL = StringTable.GetString2(304472)
            strSQL &= StringTable.GetString2(304476)
            strSQL = strSQL & StringTable.GetString2(304480) & strCondition & StringTable.GetString2(304484)
            dtARBeginning.Clear()
            ' AppState.SqlAdapter is a shared slot. Each query here replaces it with a new adapter
            ' and command built from the SQL text of that step, and then fills its own table.
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(304488), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtARBeginning)
            dtARBeginning = New DataTable
            ' The table is rebuilt with four untyped columns, which therefore hold strings, and a
            ' primary key is set before the next Fill. The key lets Rows.Find look rows up further
            ' down and lets ComputeBeginningARBalance find each row again.
            dtARBeginning.Columns.Add(StringTable.GetString2(304492))
            dtARBeginning.Columns.Add(StringTable.GetString2(304496))
            dtARBeginning.Columns.Add(StringTable.GetString2(304500))
            dtARBeginning.Columns.Add(StringTable.GetString2(304504))
            Dim arBeginKey(0) As DataColumn
            arBeginKey(0) = dtARBeginning.Columns(StringTable.GetString2(304508))
            dtARBeginning.PrimaryKey = arBeginKey
            AppState.SqlAdapter.Fill(dtARBeginning)
            ' Writes two computed totals into each of these rows. The beginning balance per key,
            ' further down, is taken as the difference of two columns of the row found for that
            ' key.
            ComputeBeginningARBalance(dtARBeginning)
            AppState.SqlAdapter.Dispose()

            ' The payment query is made of string-table fragments around a literal 4. The deposit
            ' filter is appended only when deposits are excluded.
            strSQL = StringTable.GetString2(304512) & CStr(4) & StringTable.GetString2(304516)
            If Not chkDeposit.Checked Then
                strSQL &= mstrDepositFilter
            End If
            strSQL &= StringTable.GetString2(304520)
            dtPayments = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(304524), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtPayments)
            ' The key is set after Fill, so the payment query must return each key value only
            ' once, or setting PrimaryKey throws. Rows.Find further down needs this key.
            Dim arPmntKey(0) As DataColumn
            arPmntKey(0) = dtPayments.Columns(StringTable.GetString2(304528))
            dtPayments.PrimaryKey = arPmntKey

            ' dtBreakDown gets five untyped columns. ComputeBreakDown fills them, so every value
            ' in this table, including the amounts, is held as text.
            dtBreakDown.Columns.Add(StringTable.GetString2(304532))
            dtBreakDown.Columns.Add(StringTable.GetString2(304536))
            dtBreakDown.Columns.Add(StringTable.GetString2(304540))
            dtBreakDown.Columns.Add(StringTable.GetString2(304544))
            dtBreakDown.Columns.Add(StringTable.GetString2(304548))
            ' When deposits are excluded, the breakdown query takes the deposit filter at two
            ' points: once before and once after the middle fragments.
            strBreakDownSQL = StringTable.GetString2(304552) & CStr(4) & StringTable.GetString2(304556)
            If Not chkDeposit.Checked Then
                strBreakDownSQL &= mstrDepositFilter
            End If
            strBreakDownSQL &= StringTable.GetString2(304560)
            strBreakDownSQL &= StringTable.GetString2(304564)
            If Not chkDeposit.Checked Then
                strBreakDownSQL &= mstrDepositFilter
            End If
            dtBreakDownSource = New DataTable
            dtBreakDown.Clear()
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strBreakDownSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(304568), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtBreakDownSource)
            AppState.SqlAdapter.Dispose()
            ' Each source row becomes one dtBreakDown row, with its amount adjusted by an extra
            ' query per row.
            ComputeBreakDown(dtBreakDownSource, dtBreakDown)

            strSQL = StringTable.GetString2(304572) & CStr(4) & StringTable.GetString2(304576)
            strSQL &= StringTable.GetString2(304580)
            strSQL &= StringTable.GetString2(304584)
            If Not chkDeposit.Checked Then
                strSQL &= mstrDepositFilter
            End If
            strSQL &= StringTable.GetString2(304588)
            dtDailyCollection.Clear()
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(304592), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtDailyCollection)
            AppState.SqlAdapter.Dispose()

            dtComputedTotal = New DataTable
            ' Copy followed by Rows.Clear keeps the typed DailyCollection schema without its rows,
            ' so the working table has every column the final copy loop reads.
            dtComputedTotal = objDataSet.DailyCollection.Copy()
            dtComputedTotal.Rows.Clear()
            ' This extra column exists only in the working table. The final copy loop walks
            ' DailyCollection's columns, so this column is never copied out.
            dtComputedTotal.Columns.Add(StringTable.GetString2(304596), System.Type.GetType(StringTable.GetString2(304600)))
            ' The totals row is created detached from the typed total table. It is added only
            ' once, after all three loops have added into it.
            drComputedTotal = objDataSet.DailyCollectionTotal.NewRow

            For intCtr = 0 To dtDailyCollection.Rows.Count - 1
                dtNewItem = dtComputedTotal.NewRow
                dtNewItem(StringTable.GetString2(304604)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304608))

                ' The key of the previous row is remembered across iterations. A row with the same
                ' key as the row just before it produces no output, so only the first row of such
                ' a run is built and added, and the query's row order decides which one that is.
                If intARTransactionKey = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304612)) Then
                Else
                    intARTransactionKey = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304616))
                    dtNewItem(StringTable.GetString2(304620)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304624))
                    dtNewItem(StringTable.GetString2(304628)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304632))
                    dtNewItem(StringTable.GetString2(304636)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304640))
                    dtNewItem(StringTable.GetString2(304644)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304648))
                    dtNewItem(StringTable.GetString2(304652)) = dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304656))
                    dtNewItem(StringTable.GetString2(304660)) = DateFormatting.FormatDate(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304664)), True, True, True)
                    dtNewItem(StringTable.GetString2(304668)) = DateFormatting.FormatDate(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304672)), True, True, True)

                    ' The beginning balance for the key is the difference of two columns of its
                    ' beginning row; for example, 500 and 120 give 380. A key without a row, or an
                    ' empty table, falls back to a string-table default run through the same
                    ' Format step.
                    If dtARBeginning.Rows.Count > 0 Then
                        Dim drBeginFind As DataRow = dtARBeginning.Rows.Find(intARTransactionKey)
                        If drBeginFind IsNot Nothing Then
                            ' Format returns text in the AppState.AmountFormat pattern, and assigning
                            ' it to a Double parses it back. So the value is rounded to what the
                            ' pattern shows: with a two-decimal pattern, 10.126 becomes "10.13"
                            ' and then 10.13. The pattern must produce text that parses as a
                            ' number.
                            dblARAccountingBegin = Format(drBeginFind(StringTable.GetString2(304676)) - drBeginFind(StringTable.GetString2(304680)), AppState.AmountFormat)
                        Else
                            dblARAccountingBegin = Format(StringTable.GetString2(304684), AppState.AmountFormat)
                        End If
                    Else
                        dblARAccountingBegin = Format(StringTable.GetString2(304688), AppState.AmountFormat)
                    End If

                    dtNewItem(StringTable.GetString2(304692)) = dblARAccountingBegin
                    ' Each amount is passed through Format with AppState.AmountFormat before it is
                    ' stored, so it is rounded to the shown precision as described above.
                    dtNewItem(StringTable.GetString2(304696)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304700)), AppState.AmountFormat)
                    dtNewItem(StringTable.GetString2(304704)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304708)), AppState.AmountFormat)
                    dtNewItem(StringTable.GetString2(304712)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304716)) + dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304720)), AppState.AmountFormat)
                    ' This cell is the sum of three cells already set on the new row, read back
                    ' from the row rather than from the source.
                    dtNewItem(StringTable.GetString2(304724)) = dtNewItem(StringTable.GetString2(304728)) + dtNewItem(StringTable.GetString2(304732)) + dtNewItem(StringTable.GetString2(304736))
                    dtNewItem(StringTable.GetString2(304740)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304744)), AppState.AmountFormat)
                    dtNewItem(StringTable.GetString2(304748)) = 0

                    ' Every breakdown row is scanned for each collection row, so the cost grows
                    ' with both counts. Only rows whose key equals the current key contribute.
                    For intBreakCtr = 0 To dtBreakDown.Rows.Count - 1
                        ' Among matching rows, the branches are tried in order. An unflagged row
                        ' adds its amount. A flagged row whose two compared dates are equal
                        ' changes nothing, even if that date is the report date. A flagged row
                        ' whose date equals the report date adds its amount. For example, an
                        ' unflagged 40 and a flagged 15 dated on the report date, with differing
                        ' dates, add 55.
                        If intARTransactionKey = dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304752)) Then
                            If dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304756)) = False Then
                                ' dtBreakDown columns were added without a type, so they hold
                                ' text. CDbl parses it back with the current culture, the same
                                ' one that wrote it. The flag and
                                ' date tests likewise compare text, and the dates must match the
                                ' picker's date formatted the same way.
                                dtNewItem(StringTable.GetString2(304760)) = dtNewItem(StringTable.GetString2(304764)) + Format(CDbl(dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304768))), AppState.AmountFormat)
                            ElseIf dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304772)) = True And dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304776)) = dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304780)) Then
                                dtNewItem(StringTable.GetString2(304784)) = dtNewItem(StringTable.GetString2(304788)) + 0
                            ElseIf dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304792)) = True And dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304796)) = DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dtNewItem(StringTable.GetString2(304800)) = dtNewItem(StringTable.GetString2(304804)) + Format(CDbl(dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304808))), AppState.AmountFormat)
                            ElseIf dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304812)) = True And dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304816)) = DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dtNewItem(StringTable.GetString2(304820)) = dtNewItem(StringTable.GetString2(304824)) + Format(CDbl(dtBreakDown.Rows(intBreakCtr)(StringTable.GetString2(304828))) * -1, AppState.AmountFormat)
                            End If
                        End If
                    Next

                    ' This amount comes straight from the collection row, rounded by the same
                    ' Format step as the others.
                    dtNewItem(StringTable.GetString2(304832)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304836)), AppState.AmountFormat)

                    ' The paid amount for the key comes from the payment table by key. A key that
                    ' is not found, or an empty table, falls back to a string-table default. The
                    ' result is formatted once more when it is stored.
                    If dtPayments.Rows.Count > 0 Then
                        Dim drPmntFind As DataRow = dtPayments.Rows.Find(intARTransactionKey)
                        If drPmntFind IsNot Nothing Then
                            dblARPaid = Format(drPmntFind(StringTable.GetString2(304840)), AppState.AmountFormat)
                        Else
                            dblARPaid = Format(StringTable.GetString2(304844), AppState.AmountFormat)
                        End If
                    Else
                        dblARPaid = Format(StringTable.GetString2(304848), AppState.AmountFormat)
                    End If

                    dtNewItem(StringTable.GetString2(304852)) = Format(dblARPaid, AppState.AmountFormat)
                    dtNewItem(StringTable.GetString2(304856)) = Format(dtDailyCollection.Rows(intCtr)(StringTable.GetString2(304860)), AppState.AmountFormat)

                    ' Closing figure: the beginning balance plus the inflow cells, minus four
                    ' cells. When the tested cell is zero, two inflow cells are added; otherwise
                    ' three are. For example, a beginning balance of 100, inflows of 50 and 20,
                    ' and deductions of 30, 10, 0 and 5 give 100 + 70 - 45 = 125.
                    If dtNewItem(StringTable.GetString2(304864)) = 0 Then
                        dtNewItem(StringTable.GetString2(304868)) = Format((dblARAccountingBegin + (dtNewItem(StringTable.GetString2(304872)) + dtNewItem(StringTable.GetString2(304876)))) - (dtNewItem(StringTable.GetString2(304880)) + dtNewItem(StringTable.GetString2(304884)) + dtNewItem(StringTable.GetString2(304888)) + dtNewItem(StringTable.GetString2(304892))), AppState.AmountFormat)
                    Else
                        dtNewItem(StringTable.GetString2(304896)) = Format((dblARAccountingBegin + (dtNewItem(StringTable.GetString2(304900)) + dtNewItem(StringTable.GetString2(304904)) + dtNewItem(StringTable.GetString2(304908)))) - (dtNewItem(StringTable.GetString2(304912)) + dtNewItem(StringTable.GetString2(304916)) + dtNewItem(StringTable.GetString2(304920)) + dtNewItem(StringTable.GetString2(304924))), AppState.AmountFormat)
                    End If

                    'THIS IS ADDED BECAUSE OF THE SUPPRESS (POSTIVE AND NEGATIVE UNLESS YOU EXPLICITLY SET TO ZERO
                    If dtNewItem(StringTable.GetString2(304928)) = 0 And dtNewItem(StringTable.GetString2(304932)) = 0 _
                    And dtNewItem(StringTable.GetString2(304936)) = 0 And dtNewItem(StringTable.GetString2(304940)) = 0 _
                    And dtNewItem(StringTable.GetString2(304944)) = 0 And dtNewItem(StringTable.GetString2(304948)) = 0 _
                    And dtNewItem(StringTable.GetString2(304952)) = 0 And dtNewItem(StringTable.GetString2(304956)) = 0 _
                    And dtNewItem(StringTable.GetString2(304960)) = 0 And dtNewItem(StringTable.GetString2(304964)) = 0 _
                    And dtNewItem(StringTable.GetString2(304968)) = 0 Then

                        ' A row whose eleven tested cells are all zero is skipped before totaling,
                        ' so it appears neither in the report rows nor in the totals.
                        Continue For
                    End If

                    ' Running totals. A totals cell that is still DBNull counts as 0, so the first
                    ' row sets it and later rows add to it. For example, 40 from the first row
                    ' gives 40, and 25 from the next gives 65. Eleven cells are accumulated this
                    ' way.
                    drComputedTotal(StringTable.GetString2(304972)) = dtNewItem(StringTable.GetString2(304976)) + IIf(drComputedTotal(StringTable.GetString2(304980)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(304984)))
                    drComputedTotal(StringTable.GetString2(304988)) = dtNewItem(StringTable.GetString2(304992)) + IIf(drComputedTotal(StringTable.GetString2(304996)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305000)))
                    drComputedTotal(StringTable.GetString2(305004)) = dtNewItem(StringTable.GetString2(305008)) + IIf(drComputedTotal(StringTable.GetString2(305012)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305016)))
                    drComputedTotal(StringTable.GetString2(305020)) = dtNewItem(StringTable.GetString2(305024)) + IIf(drComputedTotal(StringTable.GetString2(305028)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305032)))
                    drComputedTotal(StringTable.GetString2(305036)) = dtNewItem(StringTable.GetString2(305040)) + IIf(drComputedTotal(StringTable.GetString2(305044)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305048)))
                    drComputedTotal(StringTable.GetString2(305052)) = dtNewItem(StringTable.GetString2(305056)) + IIf(drComputedTotal(StringTable.GetString2(305060)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305064)))
                    drComputedTotal(StringTable.GetString2(305068)) = dtNewItem(StringTable.GetString2(305072)) + IIf(drComputedTotal(StringTable.GetString2(305076)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305080)))
                    drComputedTotal(StringTable.GetString2(305084)) = dtNewItem(StringTable.GetString2(305088)) + IIf(drComputedTotal(StringTable.GetString2(305092)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305096)))
                    drComputedTotal(StringTable.GetString2(305100)) = dtNewItem(StringTable.GetString2(305104)) + IIf(drComputedTotal(StringTable.GetString2(305108)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305112)))
                    drComputedTotal(StringTable.GetString2(305116)) = dtNewItem(StringTable.GetString2(305120)) + IIf(drComputedTotal(StringTable.GetString2(305124)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305128)))
                    drComputedTotal(StringTable.GetString2(305132)) = dtNewItem(StringTable.GetString2(305136)) + IIf(drComputedTotal(StringTable.GetString2(305140)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305144)))

                    dtComputedTotal.Rows.Add(dtNewItem)
                End If
            Next

            ' Previous-payments lookup. It uses a literal 1 where the earlier queries use 4,
            ' appends the not-deposit filter only when deposits are excluded, and sets the key
            ' after Fill for Rows.Find, so key values must be unique.
            strSQL = StringTable.GetString2(305148) & CStr(1) & StringTable.GetString2(305152)
            If Not chkDeposit.Checked Then
                strSQL &= mstrNotDepositFilter
            End If
            strSQL &= StringTable.GetString2(305156)
            dtPrevPayments = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(305160), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtPrevPayments)
            AppState.SqlAdapter.Dispose()
            Dim arPrevKey(0) As DataColumn
            arPrevKey(0) = dtPrevPayments.Columns(StringTable.GetString2(305164))
            dtPrevPayments.PrimaryKey = arPrevKey

            ' mstrNotDepositFilter is appended here at two points without checking the box. It is
            ' empty when deposits are included, so the effect matches the conditional appends used
            ' elsewhere.
            strSQL = StringTable.GetString2(305168) & CStr(4) & StringTable.GetString2(305172) & CStr(1) & StringTable.GetString2(305176) & mstrNotDepositFilter & StringTable.GetString2(305180) & CStr(1) & StringTable.GetString2(305184)
            strSQL &= mstrNotDepositFilter
            strSQL &= StringTable.GetString2(305188)
            dtPrevCollection = New DataTable
            dtPrevCollection.Clear()
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(305192), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtPrevCollection)
            AppState.SqlAdapter.Dispose()

            dblARAccountingBegin = 0
            ' Every previous-collection row is added. Unlike the first loop, there is no skip for
            ' repeated keys and no skip for all-zero rows here.
            For intCtr = 0 To dtPrevCollection.Rows.Count - 1
                dtNewItem = dtComputedTotal.NewRow
                dtNewItem(StringTable.GetString2(305196)) = dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305200))
                dtNewItem(StringTable.GetString2(305204)) = dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305208))
                dtNewItem(StringTable.GetString2(305212)) = dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305216))
                dtNewItem(StringTable.GetString2(305220)) = StringTable.GetString2(305224) & dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305228))
                dtNewItem(StringTable.GetString2(305232)) = dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305236))
                dtNewItem(StringTable.GetString2(305240)) = DateFormatting.FormatDate(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305244)), True, True, True)
                dtNewItem(StringTable.GetString2(305248)) = DateFormatting.FormatDate(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305252)), True, True, True)

                If dtPrevPayments.Rows.Count > 0 Then
                    Dim drPrevFind As DataRow = dtPrevPayments.Rows.Find(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305256)))
                    If drPrevFind IsNot Nothing Then
                        ' Here the beginning balance is the found payment negated: a payment of
                        ' 250 gives -250, so the closing figure below starts 250 below zero.
                        dblARAccountingBegin = Format(drPrevFind(StringTable.GetString2(305260)) * -1, AppState.AmountFormat)
                    Else
                        dblARAccountingBegin = Format(StringTable.GetString2(305264), AppState.AmountFormat)
                    End If
                Else
                    dblARAccountingBegin = Format(StringTable.GetString2(305268), AppState.AmountFormat)
                End If

                dtNewItem(StringTable.GetString2(305272)) = dblARAccountingBegin
                dtNewItem(StringTable.GetString2(305276)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305280)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305284)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305288)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305292)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305296)) + dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305300)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305304)) = dtNewItem(StringTable.GetString2(305308)) + dtNewItem(StringTable.GetString2(305312)) + dtNewItem(StringTable.GetString2(305316))
                dtNewItem(StringTable.GetString2(305320)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305324)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305328)) = 0
                dtNewItem(StringTable.GetString2(305332)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305336)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305340)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305344)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305348)) = Format(dtPrevCollection.Rows(intCtr)(StringTable.GetString2(305352)), AppState.AmountFormat)
                ' Here the closing figure always uses the two-cell inflow form; there is no zero
                ' test as in the first loop.
                dtNewItem(StringTable.GetString2(305356)) = Format((dblARAccountingBegin + (dtNewItem(StringTable.GetString2(305360)) + dtNewItem(StringTable.GetString2(305364)))) - (dtNewItem(StringTable.GetString2(305368)) + dtNewItem(StringTable.GetString2(305372)) + dtNewItem(StringTable.GetString2(305376)) + dtNewItem(StringTable.GetString2(305380))), AppState.AmountFormat)

                ' These rows add into the same totals row as the first loop, so the totals cover
                ' all three sources.
                drComputedTotal(StringTable.GetString2(305384)) = dtNewItem(StringTable.GetString2(305388)) + IIf(drComputedTotal(StringTable.GetString2(305392)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305396)))
                drComputedTotal(StringTable.GetString2(305400)) = dtNewItem(StringTable.GetString2(305404)) + IIf(drComputedTotal(StringTable.GetString2(305408)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305412)))
                drComputedTotal(StringTable.GetString2(305416)) = dtNewItem(StringTable.GetString2(305420)) + IIf(drComputedTotal(StringTable.GetString2(305424)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305428)))
                drComputedTotal(StringTable.GetString2(305432)) = dtNewItem(StringTable.GetString2(305436)) + IIf(drComputedTotal(StringTable.GetString2(305440)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305444)))
                drComputedTotal(StringTable.GetString2(305448)) = dtNewItem(StringTable.GetString2(305452)) + IIf(drComputedTotal(StringTable.GetString2(305456)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305460)))
                drComputedTotal(StringTable.GetString2(305464)) = dtNewItem(StringTable.GetString2(305468)) + IIf(drComputedTotal(StringTable.GetString2(305472)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305476)))
                drComputedTotal(StringTable.GetString2(305480)) = dtNewItem(StringTable.GetString2(305484)) + IIf(drComputedTotal(StringTable.GetString2(305488)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305492)))
                drComputedTotal(StringTable.GetString2(305496)) = dtNewItem(StringTable.GetString2(305500)) + IIf(drComputedTotal(StringTable.GetString2(305504)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305508)))
                drComputedTotal(StringTable.GetString2(305512)) = dtNewItem(StringTable.GetString2(305516)) + IIf(drComputedTotal(StringTable.GetString2(305520)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305524)))
                drComputedTotal(StringTable.GetString2(305528)) = dtNewItem(StringTable.GetString2(305532)) + IIf(drComputedTotal(StringTable.GetString2(305536)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305540)))
                drComputedTotal(StringTable.GetString2(305544)) = dtNewItem(StringTable.GetString2(305548)) + IIf(drComputedTotal(StringTable.GetString2(305552)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305556)))

                dtComputedTotal.Rows.Add(dtNewItem)
            Next

            ' The allocation queries follow the previous-collection pattern, using
            ' mstrAllocationFilter. The fragment is appended without a check because it is empty
            ' when deposits are included.
            strSQL = StringTable.GetString2(305560) & CStr(1) & StringTable.GetString2(305564)
            strSQL &= mstrAllocationFilter
            strSQL &= StringTable.GetString2(305568)
            dtAllocationPaid = New DataTable
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(305572), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtAllocationPaid)
            Dim arAllocKey(0) As DataColumn
            ' The key is set after Fill, so the allocation-paid query must return each key value
            ' only once; Rows.Find below depends on this key.
            arAllocKey(0) = dtAllocationPaid.Columns(StringTable.GetString2(305576))
            dtAllocationPaid.PrimaryKey = arAllocKey

            strSQL = StringTable.GetString2(305580) & CStr(4) & StringTable.GetString2(305584) & CStr(1) & StringTable.GetString2(305588) & mstrAllocationFilter & StringTable.GetString2(305592) & CStr(1) & StringTable.GetString2(305596)
            strSQL &= mstrAllocationFilter
            strSQL &= StringTable.GetString2(305600)
            dtAllocation = New DataTable
            dtAllocation.Clear()
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(StringTable.GetString2(305604), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
            End With
            AppState.SqlAdapter.Fill(dtAllocation)
            AppState.SqlAdapter.Dispose()

            dblARAccountingBegin = 0
            ' Every allocation row is added, with no skip for repeated keys or all-zero rows. Its
            ' beginning balance is the matching allocation-paid amount negated, or the
            ' string-table default when no match is found.
            For intCtr = 0 To dtAllocation.Rows.Count - 1
                dtNewItem = dtComputedTotal.NewRow
                dtNewItem(StringTable.GetString2(305608)) = dtAllocation.Rows(intCtr)(StringTable.GetString2(305612))
                dtNewItem(StringTable.GetString2(305616)) = dtAllocation.Rows(intCtr)(StringTable.GetString2(305620))
                dtNewItem(StringTable.GetString2(305624)) = dtAllocation.Rows(intCtr)(StringTable.GetString2(305628))
                dtNewItem(StringTable.GetString2(305632)) = StringTable.GetString2(305636) & dtAllocation.Rows(intCtr)(StringTable.GetString2(305640))
                dtNewItem(StringTable.GetString2(305644)) = dtAllocation.Rows(intCtr)(StringTable.GetString2(305648))
                dtNewItem(StringTable.GetString2(305652)) = DateFormatting.FormatDate(dtAllocation.Rows(intCtr)(StringTable.GetString2(305656)), True, True, True)
                dtNewItem(StringTable.GetString2(305660)) = DateFormatting.FormatDate(dtAllocation.Rows(intCtr)(StringTable.GetString2(305664)), True, True, True)

                If dtAllocationPaid.Rows.Count > 0 Then
                    Dim drAllocFind As DataRow = dtAllocationPaid.Rows.Find(dtAllocation.Rows(intCtr)(StringTable.GetString2(305668)))
                    If drAllocFind IsNot Nothing Then
                        dblARAccountingBegin = Format(drAllocFind(StringTable.GetString2(305672)) * -1, AppState.AmountFormat)
                    Else
                        dblARAccountingBegin = Format(StringTable.GetString2(305676), AppState.AmountFormat)
                    End If
                Else
                    dblARAccountingBegin = Format(StringTable.GetString2(305680), AppState.AmountFormat)
                End If

                ' The cell layout and the closing formula repeat the previous-collection loop
                ' exactly, so the three sources line up column for column in the merged table.
                dtNewItem(StringTable.GetString2(305684)) = dblARAccountingBegin
                dtNewItem(StringTable.GetString2(305688)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305692)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305696)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305700)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305704)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305708)) + dtAllocation.Rows(intCtr)(StringTable.GetString2(305712)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305716)) = dtNewItem(StringTable.GetString2(305720)) + dtNewItem(StringTable.GetString2(305724)) + dtNewItem(StringTable.GetString2(305728))
                dtNewItem(StringTable.GetString2(305732)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305736)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305740)) = 0
                dtNewItem(StringTable.GetString2(305744)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305748)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305752)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305756)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305760)) = Format(dtAllocation.Rows(intCtr)(StringTable.GetString2(305764)), AppState.AmountFormat)
                dtNewItem(StringTable.GetString2(305768)) = Format((dblARAccountingBegin + (dtNewItem(StringTable.GetString2(305772)) + dtNewItem(StringTable.GetString2(305776)))) - (dtNewItem(StringTable.GetString2(305780)) + dtNewItem(StringTable.GetString2(305784)) + dtNewItem(StringTable.GetString2(305788)) + dtNewItem(StringTable.GetString2(305792))), AppState.AmountFormat)

                ' Allocation rows also add into the shared totals row, after the other two
                ' sources.
                drComputedTotal(StringTable.GetString2(305796)) = dtNewItem(StringTable.GetString2(305800)) + IIf(drComputedTotal(StringTable.GetString2(305804)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305808)))
                drComputedTotal(StringTable.GetString2(305812)) = dtNewItem(StringTable.GetString2(305816)) + IIf(drComputedTotal(StringTable.GetString2(305820)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305824)))
                drComputedTotal(StringTable.GetString2(305828)) = dtNewItem(StringTable.GetString2(305832)) + IIf(drComputedTotal(StringTable.GetString2(305836)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305840)))
                drComputedTotal(StringTable.GetString2(305844)) = dtNewItem(StringTable.GetString2(305848)) + IIf(drComputedTotal(StringTable.GetString2(305852)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305856)))
                drComputedTotal(StringTable.GetString2(305860)) = dtNewItem(StringTable.GetString2(305864)) + IIf(drComputedTotal(StringTable.GetString2(305868)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305872)))
                drComputedTotal(StringTable.GetString2(305876)) = dtNewItem(StringTable.GetString2(305880)) + IIf(drComputedTotal(StringTable.GetString2(305884)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305888)))
                drComputedTotal(StringTable.GetString2(305892)) = dtNewItem(StringTable.GetString2(305896)) + IIf(drComputedTotal(StringTable.GetString2(305900)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305904)))
                drComputedTotal(StringTable.GetString2(305908)) = dtNewItem(StringTable.GetString2(305912)) + IIf(drComputedTotal(StringTable.GetString2(305916)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305920)))
                drComputedTotal(StringTable.GetString2(305924)) = dtNewItem(StringTable.GetString2(305928)) + IIf(drComputedTotal(StringTable.GetString2(305932)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305936)))
                drComputedTotal(StringTable.GetString2(305940)) = dtNewItem(StringTable.GetString2(305944)) + IIf(drComputedTotal(StringTable.GetString2(305948)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305952)))
                drComputedTotal(StringTable.GetString2(305956)) = dtNewItem(StringTable.GetString2(305960)) + IIf(drComputedTotal(StringTable.GetString2(305964)).ToString = System.DBNull.Value.ToString, 0, drComputedTotal(StringTable.GetString2(305968)))

                dtComputedTotal.Rows.Add(dtNewItem)
            Next

            ' The merged rows from all three sources are ordered by a sort expression from the
            ' string table. The sort can use any column of the working table, including the extra
            ' one, because it runs before the copy.
            dvData = dtComputedTotal.DefaultView
            dvData.Sort = StringTable.GetString2(305972)

            For intViewCtr = 0 To dvData.Count - 1
                dtNewItem = objDataSet.DailyCollection.NewRow
                ' Cells are copied by column name from the sorted view into new typed rows. Each
                ' DailyCollection column exists in the working table because that table's schema
                ' was copied from DailyCollection.
                For intColCtr = 0 To objDataSet.DailyCollection.Columns.Count - 1
                    strColumnName = objDataSet.DailyCollection.Columns(intColCtr).ColumnName
                    dtNewItem(strColumnName) = dvData(intViewCtr)(strColumnName)
                Next
                objDataSet.DailyCollection.Rows.Add(dtNewItem)
            Next

            ' Added once, after every loop, so the typed total table holds a single row. With no
            ' source rows, its cells stay as NewRow created them.
            objDataSet.DailyCollectionTotal.Rows.Add(drComputedTotal)

        Catch ex As Exception
            AppState.HandleError(mReportName & StringTable.GetString2(305976), ex.Message, "")
        Finally
            ' Only references are dropped here. If an exception occurred, the totals row was never
            ' added and DailyCollection keeps whatever rows had already been copied, possibly
            ' none.
            dvData = Nothing
            dtComputedTotal = Nothing
            dtNewItem = Nothing
            drComputedTotal = Nothing
            dtPrevCollection = Nothing
            dtPayments = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies AppState.PrimaryFont to eleven field objects and AppState.SecondaryFont to eleven
    ''' more. A single Try covers every call, so the first failing lookup stops all later font
    ''' changes, while the earlier ones stay applied.
    ''' </summary>
    Private Sub SetFont()
        Try

            objDepositReportSection.FindFieldObject(StringTable.GetString2(305980), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(305984), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(305988), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(305992), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(305996), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306000), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306004), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306008), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306012), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306016), objReportDocument).ApplyFont(AppState.PrimaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306020), objReportDocument).ApplyFont(AppState.PrimaryFont)

            objDepositReportSection.FindFieldObject(StringTable.GetString2(306024), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306028), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306032), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306036), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306040), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306044), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306048), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306052), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306056), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306060), objReportDocument).ApplyFont(AppState.SecondaryFont)
            objDepositReportSection.FindFieldObject(StringTable.GetString2(306064), objReportDocument).ApplyFont(AppState.SecondaryFont)

        Catch ex As Exception
            AppState.HandleError(mReportName & StringTable.GetString2(306068), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' For each row of dtComputed, it runs two queries built from that row's key value and payment
    ''' category values, sums dated amounts from each result, and writes the two sums back into the
    ''' row. N rows cost 2N queries. The key value is concatenated into the SQL text; only the date
    ''' is passed as a parameter.
    ''' </summary>
    Private Sub ComputeBeginningARBalance(ByRef dtComputed As DataTable)

        Dim strComputed As String = ""
        Dim dtBreakDown As New DataTable
        Dim dblTotalDepositedAllocation As Double = 0
        Dim dblTotalEmpAllocation As Double = 0
        Dim intCtr As Integer
        Dim intDepositCtr As Integer
        Dim intAllocCtr As Integer
        Dim drFind As DataRow

        Try

            ' Both sums restart at 0 for each row, so each row's totals come only from its own
            ' query results.
            For intCtr = 0 To dtComputed.Rows.Count - 1
                dblTotalDepositedAllocation = 0
                dblTotalEmpAllocation = 0

                ' The first query combines the row's key with the Deposit and NotDeposit
                ' categories. When deposits are excluded, the deposit filter is inserted at three
                ' points.
                strComputed = StringTable.GetString2(306072) & dtComputed.Rows(intCtr)(StringTable.GetString2(306076)) & StringTable.GetString2(306080) & StringTable.GetString2(306084) & StringTable.GetString2(306088) & gEnumPaymentCategorys.Deposit & StringTable.GetString2(306092) & gEnumPaymentCategorys.NotDeposit & StringTable.GetString2(306096) & StringTable.GetString2(306100) & StringTable.GetString2(306104) & StringTable.GetString2(306108) & StringTable.GetString2(306112)
                If Not chkDeposit.Checked Then
                    strComputed &= mstrDepositFilter
                End If
                strComputed &= StringTable.GetString2(306116)
                strComputed = strComputed & StringTable.GetString2(306120) & StringTable.GetString2(306124) & StringTable.GetString2(306128) & dtComputed.Rows(intCtr)(StringTable.GetString2(306132)) & StringTable.GetString2(306136) & StringTable.GetString2(306140) & StringTable.GetString2(306144) & StringTable.GetString2(306148) & StringTable.GetString2(306152) & StringTable.GetString2(306156) & StringTable.GetString2(306160)
                If Not chkDeposit.Checked Then
                    strComputed &= mstrDepositFilter
                End If
                strComputed &= StringTable.GetString2(306164)
                strComputed = strComputed & StringTable.GetString2(306168) & StringTable.GetString2(306172) & StringTable.GetString2(306176) & dtComputed.Rows(intCtr)(StringTable.GetString2(306180)) & StringTable.GetString2(306184) & StringTable.GetString2(306188) & StringTable.GetString2(306192) & StringTable.GetString2(306196) & StringTable.GetString2(306200) & StringTable.GetString2(306204)
                If Not chkDeposit.Checked Then
                    strComputed &= mstrDepositFilter
                End If

                AppState.SqlAdapter = New SqlDataAdapter
                AppState.SqlAdapter.SelectCommand = New SqlCommand(strComputed, AppState.DbConnection)
                With AppState.SqlAdapter.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(306208), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
                End With
                ' dtBreakDown is reused across rows and has no key, so Fill appends. Clearing it
                ' first keeps one row's results from adding into the next row's sum. Its columns
                ' come from the first Fill and are kept for later ones.
                dtBreakDown.Rows.Clear()
                AppState.SqlAdapter.Fill(dtBreakDown)
                AppState.SqlAdapter.Dispose()

                ' For flagged rows whose two compared dates differ, one amount is subtracted and
                ' one is added, each only when its date is before the report date. For example, a
                ' subtracted 100 and an added 60, both dated earlier, change the sum by -40.
                ' Flagged rows with equal dates add nothing. Unflagged rows add their amount when
                ' their date is earlier.
                For intDepositCtr = 0 To dtBreakDown.Rows.Count - 1
                    If dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306212)) = True Then
                        If DateFormatting.FormatDate(dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306216)), False, True, True) <> DateFormatting.FormatDate(dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306220)), False, True, True) Then
                            ' These are comparisons of formatted strings, so "earlier" holds only
                            ' when FormatDate's output with these arguments sorts in the same
                            ' order as the dates it encodes.
                            If DateFormatting.FormatDate(dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306224)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dblTotalDepositedAllocation = dblTotalDepositedAllocation + dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306228)) * -1
                            End If
                            If DateFormatting.FormatDate(dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306232)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dblTotalDepositedAllocation = dblTotalDepositedAllocation + dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306236))
                            End If
                        End If
                    ElseIf DateFormatting.FormatDate(dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306240)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                        dblTotalDepositedAllocation = dblTotalDepositedAllocation + dtBreakDown.Rows(intDepositCtr)(StringTable.GetString2(306244))
                    End If
                Next

                dtBreakDown.Clear()
                ' The second query adds the Allocation category and takes no deposit filter. Its
                ' result is summed by the same rules into the second total.
                strComputed = StringTable.GetString2(306248) & dtComputed.Rows(intCtr)(StringTable.GetString2(306252)) & StringTable.GetString2(306256) & StringTable.GetString2(306260) & StringTable.GetString2(306264) & StringTable.GetString2(306268) & gEnumPaymentCategorys.Deposit & StringTable.GetString2(306272) & gEnumPaymentCategorys.NotDeposit & StringTable.GetString2(306276) & gEnumPaymentCategorys.Allocation & StringTable.GetString2(306280) & StringTable.GetString2(306284) & StringTable.GetString2(306288) & StringTable.GetString2(306292)
                strComputed &= StringTable.GetString2(306296)
                strComputed = strComputed & StringTable.GetString2(306300) & StringTable.GetString2(306304) & StringTable.GetString2(306308) & dtComputed.Rows(intCtr)(StringTable.GetString2(306312)) & StringTable.GetString2(306316) & StringTable.GetString2(306320) & StringTable.GetString2(306324) & StringTable.GetString2(306328) & StringTable.GetString2(306332) & StringTable.GetString2(306336) & StringTable.GetString2(306340)

                AppState.SqlAdapter = New SqlDataAdapter
                AppState.SqlAdapter.SelectCommand = New SqlCommand(strComputed, AppState.DbConnection)
                With AppState.SqlAdapter.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(306344), DateFormatting.FormatDate(dtpDaily.Value, False, True, True))
                End With
                AppState.SqlAdapter.Fill(dtBreakDown)
                AppState.SqlAdapter.Dispose()

                ' The same date rules as in the first loop apply here, but the results go into the
                ' second sum.
                For intAllocCtr = 0 To dtBreakDown.Rows.Count - 1
                    If dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306348)) = True Then
                        If DateFormatting.FormatDate(dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306352)), False, True, True) <> DateFormatting.FormatDate(dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306356)), False, True, True) Then
                            If DateFormatting.FormatDate(dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306360)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dblTotalEmpAllocation = dblTotalEmpAllocation + dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306364)) * -1
                            End If
                            If DateFormatting.FormatDate(dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306368)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                                dblTotalEmpAllocation = dblTotalEmpAllocation + dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306372))
                            End If
                        End If
                    ElseIf DateFormatting.FormatDate(dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306376)), False, True, True) < DateFormatting.FormatDate(dtpDaily.Value, False, True, True) Then
                        dblTotalEmpAllocation = dblTotalEmpAllocation + dtBreakDown.Rows(intAllocCtr)(StringTable.GetString2(306380))
                    End If
                Next

                ' Find needs the primary key that GetReportRecord set before this call. Because it
                ' looks up the row's own key value, it returns that same row. AcceptChanges after
                ' each write leaves the table with no pending changes.
                drFind = dtComputed.Rows.Find(dtComputed.Rows(intCtr)(StringTable.GetString2(306384)))
                drFind(StringTable.GetString2(306388)) = dblTotalDepositedAllocation
                drFind(StringTable.GetString2(306392)) = dblTotalEmpAllocation
                dtComputed.AcceptChanges()
                drFind = Nothing

            Next

        Catch ex As Exception
            ' One Try covers all rows, so a failure stops the remaining rows. Rows already
            ' processed keep their totals, and GetReportRecord continues with them.
            AppState.HandleError(mReportName & StringTable.GetString2(306396), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies each source row into dtBreakDown, adding the result of a per-row query to its amount.
    ''' N source rows cost N extra queries. The amount is stored as text in an untyped column, which
    ''' is why GetReportRecord reads it with CDbl.
    ''' </summary>
    Private Sub ComputeBreakDown(ByRef dtSource As DataTable, ByRef dtBreakDown As DataTable)

        Dim strComputed As String = ""
        Dim dblAmount As Double = 0
        Dim intTransactionKey As Integer = 0
        Dim drNewItem As DataRow
        Dim intCtr As Integer

        Try

            For intCtr = 0 To dtSource.Rows.Count - 1
                ' The source amount and key are converted to Double and Integer. A DBNull in
                ' either raises an error that ends the whole loop.
                dblAmount = dtSource.Rows(intCtr)(StringTable.GetString2(306400))
                intTransactionKey = dtSource.Rows(intCtr)(StringTable.GetString2(306404))
                strComputed = StringTable.GetString2(306408) & intTransactionKey & StringTable.GetString2(306412)
                ' The extra query's result is added to the source amount; for example, 120 plus a
                ' returned 30 stores 150. The key is concatenated into the query text.
                dblAmount += DatabaseModule.QueryString(strComputed)

                drNewItem = dtBreakDown.NewRow
                drNewItem(StringTable.GetString2(306416)) = dtSource.Rows(intCtr)(StringTable.GetString2(306420))
                ' The Double is stored in an untyped column and so is held as text, formatted with
                ' the current culture.
                drNewItem(StringTable.GetString2(306424)) = dblAmount
                drNewItem(StringTable.GetString2(306428)) = dtSource.Rows(intCtr)(StringTable.GetString2(306432))
                drNewItem(StringTable.GetString2(306436)) = dtSource.Rows(intCtr)(StringTable.GetString2(306440))
                drNewItem(StringTable.GetString2(306444)) = dtSource.Rows(intCtr)(StringTable.GetString2(306448))
                dtBreakDown.Rows.Add(drNewItem)
                dblAmount = 0
            Next

        Catch ex As Exception
            ' A failure ends the loop. Rows already added stay in dtBreakDown, and GetReportRecord
            ' goes on with them.
            AppState.HandleError(mReportName & StringTable.GetString2(306452), ex.Message, "")
        End Try

    End Sub

End Class
