' Builds a day-by-day charge summary over a chosen date range and shows it in a Crystal Reports
' viewer. On load, the form sets up the viewer and two date pickers, then runs the same routine as
' the Show button, so a report for the reference date appears at once. That routine loads a
' dataset for the range and walks each day. For each day, it resets form-level per-day totals,
' fills them through subSummarizeChargeByDate and the detail-table loops, and writes one summary
' row into the report dataset. The per-day totals also feed range sums, which go into the report's
' total text objects before the new document replaces the previous one in the viewer.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine.ReportDocument

Public Class DateRangeReportForm8
    ''' <summary>
    ''' Prefix passed to AppState.HandleError so errors raised by this form can be told apart from
    ''' others.
    ''' </summary>
    Dim strErrorModule As String = "rptCharges_Range"
    ''' <summary>
    ''' Created once in Load and reused on every Show, so its summary table must be cleared before
    ''' each run.
    ''' </summary>
    Dim objOrder As ReportDataSet25
    Dim rptDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Dim cComboFiller As ComboBoxFiller
    ''' <summary>
    ''' Added to the form's controls in Load and kept for the form's life; each run only swaps its
    ''' ReportSource.
    ''' </summary>
    Dim formRreportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
    Dim clsRptControl As ReportController

    ''' <summary>
    ''' Per-day accumulators, zeroed at the start of each loop day; subSummarizeChargeByDate adds
    ''' into the Q, MTD and New fields directly, so it relies on that reset.
    ''' </summary>
    Dim dblTotalQ As Double
    Dim dblTotalMTD As Double
    Dim dblTotalNew As Double
    Dim dblTotalShift As Double
    Dim dblTotalOrdered As Double
    Dim dblTotalQR As Double
    Dim dblTotalMTDR As Double
    ''' <summary>
    ''' Range-wide sums, zeroed once per Show and fed from the per-day values after each day's row
    ''' is written.
    ''' </summary>
    Dim dblSumQ As Double
    Dim dblSumMTD As Double
    Dim dblSumNew As Double
    Dim dblSumShift As Double
    Dim dblTotal As Double
    Dim dblSumQR As Double
    Dim dblSumMTDR As Double
    Dim dblYTDValue As Double

    Private Sub rptCharges_Range_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' set form icon
        Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
        ' Both pickers share the same window, from the last closed date to the reference date, and
        ' both start on the reference date, so the first report covers a single day.
        Me.AllowFormChrome = AppState.allowFormChrome

        ' initialize business class
        cComboFiller = New ComboBoxFiller
        clsRptControl = New ReportController
        ' Sets the viewer to fill the form and hides the group tree, leaving the whole area for
        ' the report page.
        cComboFiller = Nothing

        ' set report viewers defaults
        With Me.formRreportViewer
            .Dock = DockStyle.Fill
            .DisplayGroupTree = False
        End With

        With Me.dtpFrom
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = AppState.dateFormat
            .MinDate = AppState.LastClosedDate
            .MaxDate = AppState.ReferenceDate
            .Value = AppState.ReferenceDate
        End With

        With Me.dtpTo
            .Format = DateTimePickerFormat.Custom
            .CustomFormat = AppState.dateFormat
            .MinDate = AppState.LastClosedDate
            .MaxDate = AppState.ReferenceDate
            .Value = AppState.ReferenceDate
        End With

        Me.Controls.Add(Me.formRreportViewer)

        ' create new instance of the report data set
        Me.objOrder = New ReportDataSet25
        ' set form default values
        Me.btnShow_Click(sender, e)
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim ds As DataSet = Nothing

        Dim dRow As DataRow
        Dim intDay As Integer
        Dim intMonth As Integer
        Dim dteLoop As DateTime

        Dim intCnt As Integer
        Dim intDayRun As Integer
        Dim lIndex As Integer
        Dim objCUD As DataSetLoader = Nothing

        Dim rptFile As String
        ' Keeps the document now in the viewer, so it can be closed once the new one is shown, or
        ' put back if this run fails.
        Dim rptPrevious As CrystalDecisions.CrystalReports.Engine.ReportDocument = Me.rptDocument


        Try
            ' Reversed ranges are refused before any report file is loaded, so the viewer keeps
            ' whatever it showed before.
            If Me.dtpFrom.Value.Date > Me.dtpTo.Value.Date Then
                zaldetiaMsgBox.Show("The From Date should be earlier than the To Date.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The .rpt path is built under AppState.LicenseKey; a missing file makes Load throw,
            ' and the Catch block restores the previous document.
            rptFile = AppState.LicenseKey & "\04-Finance\FinOSTardyAnalysisSummary_Range.rpt"
            Me.rptDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            rptDocument.Load(rptFile)

            ' Set header and title text
            Me.clsRptControl.FindTextObject("Title1", Me.rptDocument).Text = AppState.headerText1
            Me.clsRptControl.FindTextObject("Title2", Me.rptDocument).Text = AppState.CurrentUser
            Me.clsRptControl.FindTextObject("Title3", Me.rptDocument).Text = AppState.ContactInfo
            Me.clsRptControl.FindTextObject("Title4", Me.rptDocument).Text = AppState.CurrentModule
            Me.clsRptControl.FindTextObject("Heading", Me.rptDocument).Text = AppState.DisabledMessage
            Me.clsRptControl.FindTextObject("rtpHead1", Me.rptDocument).Text = CStr(Me.dtpFrom.Value.Date)
            Me.clsRptControl.FindTextObject("rtpHead2", Me.rptDocument).Text = CStr(Me.dtpTo.Value.Date)

            ' Set footer and report dates
            Me.clsRptControl.SetReportFooter(Me.rptDocument, "")
            Me.clsRptControl.SetReportDates(Me.rptDocument, "", "")

            objCUD = New DataSetLoader
            ' Both ends of the range go through DateFormatting.FormatDate. The loop below expects
            ' the loaded dataset to hold the OrderTardy, ReconfigChartge, CopyChargeTardy,
            ' OrderDetail, ReconfigDetail and CopyChargeTardyDetial tables, looked up by these
            ' exact names.
            objCUD.LoadDataSet(ds, DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True), DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True))

            ' Without this, a second Show would append its days after the rows of the previous
            ' run.
            objOrder.tblFinOSTardyAnalysisSummary.Rows.Clear()

            dteLoop = Me.dtpFrom.Value
            dblSumQ = 0.0#
            dblSumMTD = 0.0#
            dblSumNew = 0.0#
            dblSumShift = 0.0#
            dblSumQR = 0.0#
            dblSumMTDR = 0.0#
            dblTotal = 0.0#
            ' dteLoop keeps the time of day from dtpFrom, but comparing its Date to the full To
            ' value still includes the To day itself. For example, From the 3rd and To the 5th
            ' gives three rows: the 3rd, 4th and 5th.
            While dteLoop.Date <= Me.dtpTo.Value
                intDayRun = dteLoop.Date.Day
                intMonth = dteLoop.Date.Month

                ' Days in the data are matched by day-of-month and month only, with no year, so
                ' intCnt and intMonth together identify the loop day.
                intCnt = intDayRun

                dblTotalQ = 0#
                dblTotalMTD = 0#
                dblTotalNew = 0#
                dblTotalShift = 0#
                dblTotalQR = 0#
                dblTotalMTDR = 0#
                dblTotalOrdered = 0#
                dblYTDValue = 0#

                If ds.Tables("OrderTardy").Rows.Count > 0 Then
                    ' The three summary tables all add into the same per-day Q, MTD and New
                    ' fields, so one day's figures are the sum over these tables.
                    Call subSummarizeChargeByDate(ds.Tables("OrderTardy"), intCnt, intMonth)
                End If

                If ds.Tables("ReconfigChartge").Rows.Count > 0 Then
                    Call subSummarizeChargeByDate(ds.Tables("ReconfigChartge"), intCnt, intMonth)
                End If

                If ds.Tables("CopyChargeTardy").Rows.Count > 0 Then
                    Call subSummarizeChargeByDate(ds.Tables("CopyChargeTardy"), intCnt, intMonth)
                End If


                For lIndex = 0 To ds.Tables("OrderDetail").Rows.Count - 1
                    dRow = ds.Tables("OrderDetail").Rows(lIndex)

                    ' VB's Or and And here do not short-circuit, so both orderDate and
                    ' datePartToOrder must convert with CDate in every row, or the exception ends
                    ' the whole run.
                    If CDate(dRow("orderDate")).Date.Day = intCnt Or CDate(dRow("datePartToOrder")).Date.Day = intCnt Then
                        ' YTD Charges
                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Day = CDate(dRow("datePartToOrder")).Day) And (CDate(dRow("datePartToOrder")).Day = intCnt) And (CDate(dRow("datePartToOrder")).Month = intMonth) Then
                            Me.dblTotalShift += (dRow("curItemRate") * -1)
                        End If

                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Day = CDate(dRow("datePartToOrder")).Day) And (CDate(dRow("OrderDate")).Day = intCnt) And (CDate(dRow("OrderDate")).Month = intMonth) Then
                            Me.dblTotalShift += dRow("curItemRate")
                        End If

                        ' A non-buyback row counts once, on its order day. A buyback whose two
                        ' dates share a day-of-month matches none of these three tests and adds
                        ' nothing.
                        If dRow("blnBuyback") = False And (CDate(dRow("OrderDate")).Day = intCnt) And (CDate(dRow("OrderDate")).Month = intMonth) Then
                            Me.dblTotalShift += dRow("curItemRate")
                        End If

                    End If
                Next

                For lIndex = 0 To ds.Tables("ReconfigDetail").Rows.Count - 1
                    dRow = ds.Tables("ReconfigDetail").Rows(lIndex)
                    If CDate(dRow("orderDate")).Date.Day = intCnt And CDate(dRow("orderDate")).Date.Month = intMonth Then
                        ' ReconfigDetail rows are split by raw fincatID: 1 goes to Q, 2 to MTD,
                        ' and 6 through 9 to New; any other ID is left out of every column.
                        If CInt(dRow("fincatID")) = 1 Then
                            dblTotalQ += dRow("curItemRate")
                        End If
                        If CInt(dRow("fincatID")) = 2 Then
                            dblTotalMTD += dRow("curItemRate")
                        End If

                        If CInt(dRow("fincatID")) = 6 Or CInt(dRow("fincatID")) = 7 Or CInt(dRow("fincatID")) = 8 Or CInt(dRow("fincatID")) = 9 Then
                            dblTotalNew += dRow("curItemRate")
                        End If


                    End If
                Next lIndex


                For lIndex = 0 To ds.Tables("CopyChargeTardyDetial").Rows.Count - 1
                    dRow = ds.Tables("CopyChargeTardyDetial").Rows(lIndex)
                    If CDate(dRow("orderDate")).Date.Day = intCnt And CDate(dRow("orderDate")).Date.Month = intMonth Then

                        ' Unlike the loop above, this uses the category type from
                        ' AppState.FinCatTypes. Type 1 goes to the Q reversal and every other type
                        ' to the MTD reversal, so no row here is dropped.
                        If AppState.FinCatTypes(CInt(dRow("fincatID"))) = 1 Then
                            dblTotalQR += dRow("curItemRate")

                        Else
                            dblTotalMTDR += dRow("curItemRate")
                        End If


                    End If
                Next lIndex


                For lIndex = 0 To ds.Tables("").Rows.Count - 1
                    dRow = ds.Tables("").Rows(lIndex)
                    If CDate(dRow("")).Date.Day = intCnt Then

                        If AppState.FinCatTypes(CInt(dRow(""))) = 1 Then
                            dblTotalQR += dRow("")

                        Else
                            dblTotalMTDR += dRow("")
                        End If


                    End If
                Next lIndex


                ' Net for the day is the gross charges less both reversals. For example, Q 100,
                ' MTD 20, New 0, Shift 30, QR 10 and MTDR 5 give a Total of 150 and a YTD of 135.
                dblYTDValue = dblTotalQ + dblTotalMTD + dblTotalNew + dblTotalShift - (dblTotalQR + dblTotalMTDR)

                dRow = objOrder.tblFinOSTardyAnalysisSummary.NewRow()
                dRow.Item("Date") = dteLoop.Date
                dRow.Item("Q") = dblTotalQ
                dRow.Item("MTD") = dblTotalMTD
                dRow.Item("NEW") = dblTotalNew
                dRow.Item("SHIFT") = dblTotalShift
                dRow.Item("Total") = dblTotalQ + dblTotalMTD + dblTotalNew + dblTotalShift
                dRow.Item("QReversal") = dblTotalQR
                dRow.Item("MTDReversal") = dblTotalMTDR
                dRow.Item("YTD") = dblYTDValue

                objOrder.tblFinOSTardyAnalysisSummary.Rows.Add(dRow)

                Me.dblSumQ += dblTotalQ
                Me.dblSumMTD += dblTotalMTD
                Me.dblSumNew += dblTotalNew
                Me.dblSumShift += dblTotalShift
                Me.dblSumQR += dblTotalQR
                Me.dblSumMTDR += dblTotalMTDR
                ' dblTotal builds up the same gross figure written to each row's Total column,
                ' without reversals, so it equals the sum of those column values.
                Me.dblTotal = dblTotal + dblTotalQ + dblTotalMTD + dblTotalNew + dblTotalShift


                ' The step happens after the row is added, so the final pass writes the To day
                ' before the loop condition fails.
                dteLoop = dteLoop.AddDays(1)

            End While

            Me.clsRptControl.FindTextObject("txtTotal", Me.rptDocument).Text = Format(Me.dblTotal, AppState.AmountFormat)
            Me.clsRptControl.FindTextObject("txtTotalMTD", Me.rptDocument).Text = Format(Me.dblSumMTD, AppState.AmountFormat)
            Me.clsRptControl.FindTextObject("txtNew", Me.rptDocument).Text = Format(Me.dblSumNew, AppState.AmountFormat)
            Me.clsRptControl.FindTextObject("txtTotalShift", Me.rptDocument).Text = Format(Me.dblSumShift, AppState.AmountFormat)
            Me.clsRptControl.FindTextObject("txtTotalQ", Me.rptDocument).Text = Format(Me.dblSumQ, AppState.AmountFormat)
            ' txtYTDTotal and txtYTD get the same figure: the range's gross total less the summed
            ' Q and MTD reversals, which matches the sum of the per-day YTD values.
            Me.clsRptControl.FindTextObject("txtYTDTotal", Me.rptDocument).Text = Format(dblTotal - Me.dblSumQR - Me.dblSumMTDR, AppState.AmountFormat)
            Me.clsRptControl.FindTextObject("txtYTD", Me.rptDocument).Text = Format(dblTotal - Me.dblSumQR - Me.dblSumMTDR, AppState.AmountFormat)


            ' Set data source
            Me.rptDocument.SetDataSource(objOrder)

            ' Set report source
            Me.formRreportViewer.ReportSource = Me.rptDocument
            ' The old document is closed only after the viewer points at the new one, so the
            ' viewer never holds a closed document.
            If rptPrevious IsNot Nothing Then
                rptPrevious.Close()
                rptPrevious.Dispose()
            End If

            ' When parameter display is on, the controller gets this run's report name, start date
            ' and document before it swaps the viewer's toolbar buttons.
            If AppSettings.ShowParameters = True Then
                With Me.clsRptControl
                    .ReportName = "FinOSTardyAnalysisSummary_Range"
                    .ReportDate = DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = Me.rptDocument
                    .ReplaceToolbarButtons(Me.formRreportViewer)
                End With
            End If

        Catch ex As Exception
            ' The new document is discarded only if it was created and never reached the viewer.
            ' If it already reached the viewer, it stays, because closing it would blank the
            ' screen.
            If Me.rptDocument IsNot rptPrevious AndAlso Me.formRreportViewer.ReportSource IsNot Me.rptDocument Then
                Me.rptDocument.Close()
                Me.rptDocument.Dispose()
                Me.rptDocument = rptPrevious
            End If
            ' The error is reported and swallowed, so a failed run leaves the form open with the
            ' previous or partial report.
            AppState.HandleError(Me.strErrorModule & " - ", ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Adds one day's charges from a summary table into the form-level Q, MTD and New totals, and
    ''' returns nothing. intDayRun and Month name the loop day, and the caller must have zeroed
    ''' those totals for that day.
    ''' </summary>
    Private Sub subSummarizeChargeByDate(ByVal dtData As DataTable, ByVal intDayRun As Integer, ByVal Month As Integer)
        Dim intDebit As Integer = 0

        Dim dRow As DataRow = Nothing
        Dim lIndex As Integer

        Try
            For lIndex = 0 To dtData.Rows.Count - 1
                dRow = dtData.Rows(lIndex)

                ' The row's category type is looked up from fxnFinOSCat. Types 1, 2 and 3 feed Q,
                ' MTD and New in turn, and rows of any other type fall through every branch below.
                intDebit = AppState.FinCatTypes(CInt(dRow("fxnFinOSCat")))


                ' This first filter checks only day-of-month; the inner tests add the month check
                ' and decide the sign, using the same buyback rules as the OrderDetail loop.
                If CDate(dRow("orderDate")).Date.Day = intDayRun Or CDate(dRow("datePartToOrder")).Date.Day = intDayRun Then

                    If intDebit = 1 Then

                        ' YTD Changes
                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("datePartToOrder")).Date.Day = intDayRun) And (CDate(dRow("datePartToOrder")).Month = Month) Then
                            dblTotalQ += (dRow("curItemRate") * -1)

                        End If

                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) Then
                            dblTotalQ += dRow("curItemRate")

                        End If

                        If dRow("blnBuyback") = False And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) Then
                            dblTotalQ += dRow("curItemRate")

                        End If

                    End If

                    If intDebit = 2 Then
                        ' YTD Changes
                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("datePartToOrder")).Date.Day = intDayRun) And (CDate(dRow("datePartToOrder")).Month = Month) Then
                            dblTotalMTD += (dRow("curItemRate") * -1)

                        End If

                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) Then
                            dblTotalMTD += dRow("curItemRate")

                        End If


                        If dRow("blnBuyback") = False And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) Then
                            dblTotalMTD += dRow("curItemRate")

                        End If

                    End If

                    If intDebit = 3 Then
                        ' YTD Changes
                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("datePartToOrder")).Date.Day = intDayRun) And (CDate(dRow("datePartToOrder")).Month = Month) And dRow("intAuthorized") <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Reversal Then
                            dblTotalNew += (dRow("curItemRate") * -1)

                        End If

                        If dRow("blnBuyback") = True And Not (CDate(dRow("OrderDate")).Date.Day = CDate(dRow("datePartToOrder")).Date.Day) And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) And dRow("intAuthorized") <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Reversal Then
                            dblTotalNew += dRow("curItemRate")

                        End If

                        If dRow("blnBuyback") = False And (CDate(dRow("OrderDate")).Date.Day = intDayRun) And (CDate(dRow("OrderDate")).Month = Month) And dRow("intAuthorized") <> ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Reversal Then
                            dblTotalNew += dRow("curItemRate")

                        End If

                    End If

                End If
            Next lIndex

        Catch ex As Exception
            ' Errors are swallowed here, so a bad row stops this table's pass partway through, but
            ' the caller still writes the day's row with whatever was already added.
            AppState.HandleError(Me.strErrorModule & " - ", ex.Message, "")

        End Try

    End Sub

End Class
