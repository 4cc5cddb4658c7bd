' Builds a VAT sales report for a chosen date range and shows it in a Crystal Reports viewer
' docked in the form. On load, initControls sets the date pickers' limits and defaults, and then
' btnShow_Click runs at once, so a report appears without a click. btnShow_Click checks the range
' and calls LoadReport, which reloads the .rpt file, writes its header text objects and calls
' loadDataSet to rebuild dsReport from several SQL queries; the filled dataset is then bound to
' the report. rptDoc, crvReport, dsReport and rptHelper are form-level state shared by these
' methods, and FormClosed releases them.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Runtime.InteropServices

Public Class DateRangeReportForm6

    ''' <summary>
    ''' The report document currently shown. LoadReport closes and disposes the previous one before
    ''' it creates a new one.
    ''' </summary>
    Private rptDoc As ReportDocument
    ''' <summary>
    ''' One viewer is created with the form and reused; each show points its ReportSource at the
    ''' newly loaded document.
    ''' </summary>
    Private crvReport As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Created in Load before the first report runs; loadDataSet clears and refills its
    ''' BusinessTable on every call.
    ''' </summary>
    Private dsReport As MonthlyBusinessDataSet
    Private rptHelper As New ReportController
    ''' <summary>
    ''' Prefix for the error codes passed to HandleError, for example "RptVatSales:10" for a failure
    ''' in btnShow_Click.
    ''' </summary>
    Private sCurrentForm As String = "RptVatSales"
    ''' <summary>
    ''' After loadDataSet runs, this holds the SQL text of the last query that method ran.
    ''' </summary>
    Private sPreviousQuery As String = ""

    ''' <summary>
    ''' The viewer's source is cleared before Close and Dispose, so the viewer no longer refers to
    ''' the document being released.
    ''' </summary>
    Private Sub RptVatSales_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If rptDoc IsNot Nothing Then
                crvReport.ReportSource = Nothing
                rptDoc.Close()
                rptDoc.Dispose()
                rptDoc = Nothing
            End If
            dsReport = Nothing
            crvReport = Nothing
            rptHelper = Nothing
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":2", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: dsReport must exist and the pickers must be set before btnShow_Click
    ''' binds data. The defaults make From earlier than To, so the first show passes the range
    ''' check.
    ''' </summary>
    Private Sub RptVatSales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.AllowFormChrome
            dsReport = New MonthlyBusinessDataSet
            initControls()
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":1", ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds and shows the whole report each time; nothing from a previous show is kept except
    ''' the viewer.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            ' Only From later than To is rejected; equal dates pass and give a one-day range.
            If dtFromDate.Value > dtToDate.Value Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(363988), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                dtFromDate.Focus()
                Exit Sub
            End If

            ' LoadReport handles its own errors, so this method continues to binding even when the
            ' reload failed partway.
            LoadReport()

            ' Bound after LoadReport, so the viewer shows the dataset loadDataSet has just
            ' rebuilt.
            rptDoc.SetDataSource(dsReport)
            crvReport.ReportSource = rptDoc
            With crvReport
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(crvReport)
            ' Only when the ShowParameters setting is on does the helper get report details and
            ' replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With rptHelper
                    .ReportName = Resources2.StringTable.GetString2(363992)
                    ' Only the From date's month and year are used: a From date in month 3 gives
                    ' the full month name, "March", a space, then the four-digit year.
                    .ReportDate = MonthName(dtFromDate.Value.Month, False) & " " & CStr(dtFromDate.Value.Year)
                    .ReportKind = 2
                    .ReportDocument = Me.rptDoc
                    .ReplaceToolbarButtons(crvReport)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":10", ex.ToString, "")
        End Try
    End Sub
    Public Sub LoadReport()
        Dim sReportPath As String = ""
        Try
            ' The LicenseKey value is joined directly to the relative file path with no separator
            ' added, so that value must end in one for the path to resolve.
            sReportPath = AppState.LicenseKey & "Accounting\rptvatsales.rpt"
            If rptDoc IsNot Nothing Then
                crvReport.ReportSource = Nothing
                rptDoc.Close()
                rptDoc.Dispose()
            End If
            rptDoc = New ReportDocument
            rptDoc.Load(sReportPath)
            ' A fresh helper is created for each loaded document.
            rptHelper = New ReportController
            ' Header text is written once before the data load and again after it, so the fields
            ' hold the AppState values as they stand once loadDataSet has finished.
            resetCrystalReportHeaderGroup()
            loadDataSet()
            resetCrystalReportHeaderGroup()
            With rptHelper
                ' CStr formats the picker dates using the current culture, not the AppState date
                ' format used by the pickers.
                .FindTextObject("txtFromDate", rptDoc).Text = CStr(dtFromDate.Value)
                .FindTextObject("txtToDate", rptDoc).Text = CStr(dtToDate.Value)
                .FindTextObject("txtFooter2", rptDoc).Text = AppState.DisabledMessage
                .SetReportFooter(rptDoc, "SectionHeader")
                .SetReportDates(rptDoc, Resources2.StringTable.GetString2(364024), Resources2.StringTable.GetString2(364028))
            End With
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":9", ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes four AppState values into named header text objects. Each FindTextObject result is
    ''' used directly, so one missing object throws, is reported as ":8" and leaves the later fields
    ''' unwritten.
    ''' </summary>
    Private Sub resetCrystalReportHeaderGroup()
        Try
            With rptHelper
                .FindTextObject("txtCompanyName", rptDoc).Text = AppState.HeaderText1
                .FindTextObject("txtAddress", rptDoc).Text = AppState.CurrentUser
                .FindTextObject("txtContactNoFax", rptDoc).Text = AppState.ContactInfo
                .FindTextObject("txtVatRegTIN", rptDoc).Text = AppState.CurrentModule
            End With
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":8", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills BusinessTable from four sources in a fixed order: one row per match of the VAT invoice
    ''' join with two per-invoice lookups, then the rows of two date-range queries, then rows whose
    ''' amount is computed per invoice. Rows are added in that order.
    ''' </summary>
    Private Sub loadDataSet()
        Dim sSQLCmd, sSelect2, sSelect3, sSelect3Parameters, sSelect4Parameters As String
        Dim dateFrom, dateTo As String
        Dim dtCategory, dtCRCat, dtDM, dtCM, dtCVCat, dt As DataTable
        Dim adp As SqlDataAdapter
        Dim row As DataRow
        Dim i, j, k, m, n, ctr As Integer
        Dim ht As Dictionary(Of String, String)

        sSQLCmd = ""
        sSelect2 = ""
        sSelect3 = ""
        sSelect3Parameters = ""
        sSelect4Parameters = ""
        dateFrom = ""
        dateTo = ""
        ht = Nothing

        Try
            dtCategory = New DataTable
            dtCRCat = New DataTable
            dtDM = New DataTable
            dtCM = New DataTable
            dtCVCat = New DataTable
            ht = New Dictionary(Of String, String)

            ht.Clear()
            ' Both bounds are passed as formatted strings, not DateTime values, so the server
            ' converts them when comparing against the date columns.
            dateFrom = DateFormatting.FormatDate(CStr(dtFromDate.Value), False, True, True)
            dateTo = DateFormatting.FormatDate(CStr(dtToDate.Value), False, True, True)

            ' Clearing first makes each call replace the report data rather than append to it.
            dsReport.BusinessTable.Rows.Clear()
            ' DISTINCT applies to the whole selected row, so one invoice whose lines carry
            ' different BuyingType values yields one row per value. COLLATE database_default lets
            ' the ClientID join compare columns that may have different collations. Only invoices
            ' at 12.00 percent with non-zero VAT, a non-blank BuyingType, no CLOSING/HOLD remark
            ' and all three dates inside the range are kept.
            sSQLCmd = "SELECT DISTINCT(vat.InvoiceNo) AS InvoiceNo, c.PGName, vat.VatRegNo, vat.InvoiceAmount, cv.BuyingType, c.VatRegTIN " & vbCrLf & _
                      "FROM tsaVat vat INNER JOIN tblClient c ON vat.ClientID = c.ClientID COLLATE database_default " & vbCrLf & _
                      "INNER JOIN tsaCVLine cv ON vat.InvoiceNo = cv.InvoiceNo " & vbCrLf & _
                      "WHERE (vat.InvoiceDate BETWEEN @DateFrom AND @DateTo) AND (vat.SearchDate BETWEEN @DateFrom AND @DateTo) " & vbCrLf & _
                      "AND (vat.VatPercent = N'12.00') AND (vat.VatAmount <> 0) AND (cv.BuyingType <> '') AND (cv.InvoiceDate BETWEEN @DateFrom AND @DateTo) AND (cv.Remarks <> N'CLOSING/HOLD') " & vbCrLf & _
                      "ORDER BY vat.InvoiceNo"

            adp = New SqlDataAdapter
            adp.SelectCommand = New SqlCommand(sSQLCmd, AppState.DbConnection)
            With adp.SelectCommand.Parameters
                .Clear()
                .AddWithValue("@DateFrom", dateFrom)
                .AddWithValue("@DateTo", dateTo)
            End With
            ' Fill opens the connection if it is closed and returns it to its prior state
            ' afterwards.
            adp.Fill(dtCategory)
            adp.Dispose()

            ctr = dtCategory.Rows.Count
            ' For each invoice, two lookups keyed on a value from that invoice row fill dtDM and
            ' dtCM. Both are cleared first, so Rows(0) always refers to the current invoice.
            For i = 0 To dtCategory.Rows.Count - 1
                dtDM.Rows.Clear()
                dtCM.Rows.Clear()

                sSelect3 = Resources2.StringTable.GetString2(364068)
                adp = New SqlDataAdapter
                adp.SelectCommand = New SqlCommand(sSelect3, AppState.DbConnection)
                With adp.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(364072), dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364076)))
                End With
                adp.Fill(dtDM)

                sSelect4Parameters = Resources2.StringTable.GetString2(364080)
                adp = New SqlDataAdapter
                adp.SelectCommand = New SqlCommand(sSelect4Parameters, AppState.DbConnection)
                With adp.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(364084), dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364088)))
                End With
                adp.Fill(dtCM)

                k = dtCM.Rows.Count

                row = dsReport.BusinessTable.NewRow

                row.Item(Resources2.StringTable.GetString2(364092)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364096))

                ' The value from dtCM is copied only when the lookup returned rows; otherwise that
                ' column keeps the new row's default.
                If k > 0 Then
                    row.Item(Resources2.StringTable.GetString2(364100)) = dtCM.Rows(0).Item(Resources2.StringTable.GetString2(364104))
                End If

                row.Item(Resources2.StringTable.GetString2(364108)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364112))
                row.Item(Resources2.StringTable.GetString2(364116)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364120))
                row.Item(Resources2.StringTable.GetString2(364124)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364128))
                row.Item(Resources2.StringTable.GetString2(364132)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364136))
                row.Item(Resources2.StringTable.GetString2(364140)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364144))
                row.Item(Resources2.StringTable.GetString2(364148)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364152))
                row.Item(Resources2.StringTable.GetString2(364156)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364160))
                row.Item(Resources2.StringTable.GetString2(364164)) = dtCategory.Rows(i).Item(Resources2.StringTable.GetString2(364168))
                ' dtDM.Rows(0) is read with no count check. An empty lookup throws, the general
                ' handler reports it as ":5", and the rows already added stay in BusinessTable.
                row.Item(Resources2.StringTable.GetString2(364172)) = dtDM.Rows(0).Item(Resources2.StringTable.GetString2(364176))
                row.Item(Resources2.StringTable.GetString2(364180)) = dtDM.Rows(0).Item(Resources2.StringTable.GetString2(364184))

                dsReport.BusinessTable.Rows.Add(row)
            Next

            ' The second source is filtered only by the date range; each of its rows is copied
            ' with one column forced to 0.
            sSelect2 = Resources2.StringTable.GetString2(364188)
            adp = New SqlDataAdapter
            adp.SelectCommand = New SqlCommand(sSelect2, AppState.DbConnection)
            With adp.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(364192), dateFrom)
                .AddWithValue(Resources2.StringTable.GetString2(364196), dateTo)
            End With
            adp.Fill(dtCRCat)

            For j = 0 To dtCRCat.Rows.Count - 1
                row = dsReport.BusinessTable.NewRow
                row.Item(Resources2.StringTable.GetString2(364200)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364204))
                row.Item(Resources2.StringTable.GetString2(364208)) = 0
                row.Item(Resources2.StringTable.GetString2(364212)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364216))
                row.Item(Resources2.StringTable.GetString2(364220)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364224))
                row.Item(Resources2.StringTable.GetString2(364228)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364232))
                row.Item(Resources2.StringTable.GetString2(364236)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364240))
                row.Item(Resources2.StringTable.GetString2(364244)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364248))
                row.Item(Resources2.StringTable.GetString2(364252)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364256))
                row.Item(Resources2.StringTable.GetString2(364260)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364264))
                row.Item(Resources2.StringTable.GetString2(364268)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364272))
                row.Item(Resources2.StringTable.GetString2(364276)) = dtCRCat.Rows(j).Item(Resources2.StringTable.GetString2(364280))
                dsReport.BusinessTable.Rows.Add(row)
            Next

            ' The third source follows the same pattern as the second, again with one column
            ' forced to 0.
            sSelect3Parameters = Resources2.StringTable.GetString2(364284)
            adp = New SqlDataAdapter
            adp.SelectCommand = New SqlCommand(sSelect3Parameters, AppState.DbConnection)
            With adp.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(364288), dateFrom)
                .AddWithValue(Resources2.StringTable.GetString2(364292), dateTo)
            End With
            adp.Fill(dtCVCat)

            For m = 0 To dtCVCat.Rows.Count - 1
                row = dsReport.BusinessTable.NewRow
                row.Item(Resources2.StringTable.GetString2(364296)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364300))
                row.Item(Resources2.StringTable.GetString2(364304)) = 0
                row.Item(Resources2.StringTable.GetString2(364308)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364312))
                row.Item(Resources2.StringTable.GetString2(364316)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364320))
                row.Item(Resources2.StringTable.GetString2(364324)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364328))
                row.Item(Resources2.StringTable.GetString2(364332)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364336))
                row.Item(Resources2.StringTable.GetString2(364340)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364344))
                row.Item(Resources2.StringTable.GetString2(364348)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364352))
                row.Item(Resources2.StringTable.GetString2(364356)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364360))
                row.Item(Resources2.StringTable.GetString2(364364)) = dtCVCat.Rows(m).Item(Resources2.StringTable.GetString2(364368))
                dsReport.BusinessTable.Rows.Add(row)
            Next

            ' The fourth source lists invoices. For each one, the amount column is computed
            ' separately, not taken from the query result.
            dt = New DataTable
            dt.Rows.Clear()
            sPreviousQuery = Resources2.StringTable.GetString2(364372)
            adp = New SqlDataAdapter
            adp.SelectCommand = New SqlCommand(sPreviousQuery, AppState.DbConnection)
            With adp.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(364376), dateFrom)
                .AddWithValue(Resources2.StringTable.GetString2(364380), dateTo)
            End With
            adp.Fill(dt)

            With dt
                For n = 0 To .Rows.Count - 1
                    ' Sums Quantity times Cost over the invoice's lines whose acitemCode is '100'
                    ' or '101'. Grouping by InvoiceNo gives at most one row.
                    sSelect4Parameters = "SELECT SUM(Quantity * Cost) AS Amount FROM tblCVLine WHERE InvoiceNo = @InvoiceNo AND acitemCode in ('100', '101' ) " & _
                                         "Group BY InvoiceNo ORDER BY InvoiceNo"
                    ' The parameter dictionary is reused, so it is cleared before each invoice to
                    ' keep only the current InvoiceNo.
                    ht.Clear()
                    ht.Add("@InvoiceNo", CStr(.Rows(n).Item("InvoiceNo")))

                    row = dsReport.BusinessTable.NewRow
                    row.Item(Resources2.StringTable.GetString2(364396)) = .Rows(n).Item(Resources2.StringTable.GetString2(364400))
                    ' Val turns an empty or non-numeric scalar string into 0, so an invoice with
                    ' no matching lines gets amount 0.
                    row.Item(Resources2.StringTable.GetString2(364404)) = Val(DatabaseModule.ExecuteScalarString(sSelect4Parameters, ht))
                    row.Item(Resources2.StringTable.GetString2(364408)) = .Rows(n).Item(Resources2.StringTable.GetString2(364412))
                    row.Item(Resources2.StringTable.GetString2(364416)) = .Rows(n).Item(Resources2.StringTable.GetString2(364420))
                    ' Five numeric columns are zeroed and one column gets a fixed string-table
                    ' value, marking these rows apart from the earlier sources.
                    row.Item(Resources2.StringTable.GetString2(364424)) = 0
                    row.Item(Resources2.StringTable.GetString2(364428)) = 0
                    row.Item(Resources2.StringTable.GetString2(364432)) = 0
                    row.Item(Resources2.StringTable.GetString2(364436)) = 0
                    row.Item(Resources2.StringTable.GetString2(364440)) = 0
                    row.Item(Resources2.StringTable.GetString2(364444)) = .Rows(n).Item(Resources2.StringTable.GetString2(364448))
                    row.Item(Resources2.StringTable.GetString2(364452)) = Resources2.StringTable.GetString2(364456)
                    dsReport.BusinessTable.Rows.Add(row)
                Next
            End With

        Catch ex As SqlException
            ' A SqlException is reported with its message only, while any other exception is
            ' reported with its full text under ":5".
            AppState.HandleError(sCurrentForm & Resources2.StringTable.GetString2(364460), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":5", ex.ToString, "")
        Finally
            ' Only the local references are released here; the adapters are not disposed in this
            ' block.
            adp = Nothing
            dtCVCat = Nothing
            dtCategory = Nothing
            dtCRCat = Nothing
            dtCM = Nothing
            dtDM = Nothing
            dt = Nothing
            ht = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The From picker is limited to the range from LastClosedDate to ReferenceDate and starts at
    ''' ReferenceDate. The To picker has no upper limit and starts one month after ReferenceDate,
    ''' time stripped.
    ''' </summary>
    Private Sub initControls()
        Try
            With dtFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                ' MaxDate is set before MinDate. If LastClosedDate is later than ReferenceDate,
                ' setting MinDate throws, the error is reported as ":6", and the remaining picker
                ' settings are skipped.
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With
            With dtToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MinDate = AppState.LastClosedDate
                ' For a reference date R, To starts at R plus one calendar month with the time
                ' removed, so the default range spans about a month.
                .Value = AppState.ReferenceDate.AddMonths(1).Date
            End With
        Catch ex As Exception
            AppState.HandleError(sCurrentForm & ":6", ex.ToString, "")
        End Try
    End Sub
End Class
