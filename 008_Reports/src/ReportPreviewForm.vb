' Builds an inventory report for one chosen date, fills it with per-item quantities, and then
' exports it to PDF, prints it, or shows it in a viewer on this form. A caller uses ShowReport to
' store the print and PDF flags and a default date, and then opens the form modally. Form_Load
' clamps that date into the picker's range, creates the report controller and report document, and
' runs avQueryData right away. The Show button runs avQueryData again. Each run reloads the report
' template and loads the item rows through avLoadQuery. For every item, it sums quantities over an
' end balance and four age buckets by calling avGetOnHandQty and avGetReceivedQty. Then it binds
' the typed dataset to the report. The fields carry state between these steps: the flags and
' default date must be set before Load, and m_arpt and ObjRpt must exist before any run.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class ReportPreviewForm

    ''' <summary>
    ''' Prefix passed to every HandleError call, so logged errors can be traced to this class.
    ''' </summary>
    Private susClassName As String = THIS_CLASS_NAME
    ''' <summary>
    ''' Item rows filled by avLoadQuery, one per item. A new table is created at the start of each
    ''' run.
    ''' </summary>
    Private avdTable As DataTable = Nothing

    ''' <summary>
    ''' Typed dataset that gets one row per item. It becomes the report's data source once all rows
    ''' are built.
    ''' </summary>
    Private m_dsReport As ReportDataSet37
    Private m_arpt As ReportController = Nothing
    ''' <summary>
    ''' m_sFromDate is set once in Form_Load from AppState.ReferenceDate. m_sToDate is set from the
    ''' picker on each run. Both pass through DateFormatting.FormatDate, and the code orders them
    ''' with Val and =, so those comparisons depend on the formatted text.
    ''' </summary>
    Private m_sFromDate As String = ""
    Private m_sToDate As String = ""

    ''' <summary>
    ''' Set by ShowReport before the dialog opens, and read near the end of avQueryData to choose
    ''' between export, print and viewer.
    ''' </summary>
    Private mvbPrint As Boolean
    Private mvbPDF As Boolean

    Private m_defaultDate As DateTime

    ''' <summary>
    ''' Created in Form_Load, loaded again from the template on every run, and closed and disposed
    ''' when the form closes.
    ''' </summary>
    Private ObjRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crvBin As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Only the report document is closed and disposed here; the other fields are simply released.
    ''' Any failure is passed to HandleError, so closing never throws to the caller.
    ''' </summary>
    Private Sub frmReportPointForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' =================================================================================
        '   Procedure:      Release data
        '
        '   Description:    Release data
        ' ---------------------------------------------------------------------------------
        Try
            If Not avdTable Is Nothing Then
                avdTable = Nothing
            End If

            If Not m_dsReport Is Nothing Then
                m_dsReport = Nothing
            End If

            If Not m_arpt Is Nothing Then
                m_arpt = Nothing
            End If
            If ObjRpt IsNot Nothing Then
                ObjRpt.Close()
                ObjRpt.Dispose()
            End If

        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
        End Try
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' =================================================================================
        '   Procedure:      Form_Load
        '
        '   Description:    Code executed when form is loaded
        '
        '   Inputs    :     none
        '
        '   Returns   :     none 
        ' ---------------------------------------------------------------------------------
        Try
            Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome

            ' The picker cannot go earlier than AppState.LastClosedDate or later than
            ' AppState.ReferenceDate.
            With dtpDate
                .MinDate = AppState.LastClosedDate.Date
                .MaxDate = AppState.ReferenceDate.Date

                ' The default date is kept between the picker's MinDate and MaxDate.
                If m_defaultDate.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                ElseIf m_defaultDate.Date < .MinDate Then
                    .Value = .MinDate
                Else
                    .Value = m_defaultDate.Date
                End If
            End With

            ' Fixed for the life of the form. Later runs reuse it, and both avLoadQuery and step 0
            ' compare it with the picker date.
            m_sFromDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            ' Both objects must exist before avQueryData, because it calls them with no null
            ' check.
            m_arpt = New ReportController
            ObjRpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument

            ' Runs the report at once, so print and PDF modes finish without the user pressing
            ' Show.
            Call avQueryData()
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' =================================================================================
        '   Procedure:      Run report using selected date
        ' ---------------------------------------------------------------------------------
        Try
            ' Runs the whole pipeline again with the picker's current date. The template is
            ' reloaded and both tables are rebuilt.
            avQueryData()
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point. The fields must be assigned before ShowDialog, because Form_Load reads
    ''' them and starts the first run. ShowDialog is modal, so this returns only after the form
    ''' closes. With PDF set and print not set, the form closes after the export; with print set, it
    ''' closes after printing; with neither, the report stays in the viewer.
    ''' </summary>
    Public Sub ShowReport(ByVal bPrint As Boolean, ByVal defaultDate As Date, Optional ByVal bPDF As Boolean = False)
        ' =================================================================================
        '   Procedure:      Show report
        '
        '   Inputs    :     bPrint: if true, print report
        '                   defaultDate: date preselected in the date picker
        '                   bPDF: if true, export report to PDF
        '
        '   Returns   :     none
        ' ---------------------------------------------------------------------------------
        Try
            mvbPrint = bPrint
            mvbPDF = bPDF
            m_defaultDate = defaultDate
            ShowDialog()
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.Message, "")
        End Try
    End Sub

    Private Sub avQueryData()
        ' =================================================================================
        '   Procedure:      Query data from database
        '
        '   Description:    Get report data and talks to report engine to run the report
        '
        '   Returns   :     none
        ' ---------------------------------------------------------------------------------
        Dim dBeginQty As Double = 0.0
        Dim dUnderQty As Double = 0.0
        Dim dOTQty As Double = 0.0
        Dim dEndQty As Double = 0.0
        Dim iItem_ID As Int32 = 0
        Dim sItem_ID As String = ""
        Dim sInventoryUOM As String = ""
        Dim drPosted As DataRow = Nothing
        Dim sFromDate1 As String = ""
        Dim sFromDate2 As String = ""
        ' The template path joins AppState.LicenseKey with the report constant.
        Dim sReportPath As String = AppState.LicenseKey & REPORT_INVENTORY_VALUATION

        Try
            ' initialize
            avdTable = New DataTable
            m_dsReport = New ReportDataSet37
            ' Loading the template again resets its text objects before they are filled below.
            ObjRpt.Load(sReportPath)

            ' get data
            m_sToDate = DateFormatting.FormatDate(CStr(dtpDate.Value.Date), False, True, True)

            With m_arpt
                .FindTextObject(REPORT_PARAMETER_INVENTORY_COST, ObjRpt).Text = AppState.headerText1
                .FindTextObject(REPORT_PARAMETER_COMPANY_NAME, ObjRpt).Text = AppState.CurrentUser
                .FindTextObject(REPORT_PARAMETER_ADDRESS_1, ObjRpt).Text = AppState.ContactInfo
                .FindTextObject(REPORT_PARAMETER_ADDRESS_2, ObjRpt).Text = AppState.CurrentModule
                .FindTextObject(REPORT_PARAMETER_PHONE, ObjRpt).Text = Format(AppState.ReferenceDate, AppState.dateFormat)
                .FindTextObject(REPORT_PARAMETER_END_DATE, ObjRpt).Text = Format(dtpDate.Value.Date, AppState.dateFormat)
                .FindTextObject(REPORT_PARAMETER_TERMS, ObjRpt).Text = AppState.DisabledMessage

                .SetReportDates(ObjRpt, REPORT_FORMULA_COMPANY_CAPTION, REPORT_FORMULA_COMPANY_CAPTION_VAL)
                ' The date line is a prefix constant, then m_sToDate reformatted with a first flag
                ' of True, then a suffix constant.
                .FindTextObject(REPORT_FORMULA_REPORT_PARAM_DATE, ObjRpt).Text = REPORT_FORMULA_REPORT_PARAM_DATE_VAL & DateFormatting.FormatDate(m_sToDate, True, True, True) & REPORT_FORMULA_REPORT_PARAM_DATE_VAL2
                .SetReportFooter(ObjRpt, REPORT_FORMULA_TITLE_INVENTORY_VALUATION)
            End With

            ' Fills avdTable with the item rows for the current m_sFromDate and m_sToDate.
            avLoadQuery()

            ' print items and totals
            For iRow As Integer = 0 To avdTable.Rows.Count - 1
                iItem_ID = CInt(avdTable.Rows(iRow)(ID_COLUMN))
                sItem_ID = CStr(avdTable.Rows(iRow)(ITEM_ID_COLUMN))
                sInventoryUOM = CStr(avdTable.Rows(iRow)(UOM_COLUMN))
                dBeginQty = CDbl(avdTable.Rows(iRow)(END_QTY_COLUMN))

                ' The new row starts with only ID and UOM set. The quantity columns are filled by
                ' the steps below.
                drPosted = m_dsReport.ReportTable.NewRow
                drPosted.Item(ID_COLUMN) = iItem_ID
                drPosted.Item(UOM_COLUMN) = sInventoryUOM

                ' Step 0 computes the balances. Steps 1 to 4 are age buckets counted back from the
                ' picker date: 0 to 30 days, 31 to 60, 61 to 90, and from 91 days back to
                ' sItem_ID. Exit For inside the Select leaves this iStep loop, not the row loop,
                ' so the row is still added.
                For iStep As Integer = 0 To 4
                    Select Case iStep
                        Case 0
                            ' end balance (as of last entered date)
                            dOTQty = avGetOnHandQty(iItem_ID, sItem_ID, m_sFromDate)
                            dUnderQty = avGetReceivedQty(iItem_ID, sItem_ID, m_sFromDate)
                            dEndQty = dBeginQty + dUnderQty - dOTQty
                            drPosted.Item(END_QTY_COLUMN) = dEndQty
                            ' When the picker date formats the same as ReferenceDate, the period
                            ' figure is copied from the end figure. Otherwise the two queries run
                            ' again up to m_sToDate.
                            If m_sFromDate = m_sToDate Then
                                drPosted.Item(PERIOD_QTY_COLUMN) = dEndQty
                            Else
                                ' quantity during date period
                                dOTQty = avGetOnHandQty(iItem_ID, sItem_ID, m_sToDate)
                                dUnderQty = avGetReceivedQty(iItem_ID, sItem_ID, m_sToDate)
                                dEndQty = dBeginQty + dUnderQty - dOTQty
                                drPosted.Item(PERIOD_QTY_COLUMN) = dEndQty
                            End If

                        Case 1
                            ' If the window start falls before sItem_ID, it is raised to sItem_ID,
                            ' so the bucket never reaches earlier than that bound.
                            sFromDate1 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-30)), False, True, True)        ' a month ago
                            If Val(sFromDate1) < Val(sItem_ID) Then sFromDate1 = sItem_ID
                            dOTQty = avGetOnHandQty(iItem_ID, sFromDate1, m_sToDate)
                            dUnderQty = avGetReceivedQty(iItem_ID, sFromDate1, m_sToDate)
                            drPosted.Item(COL_DAY_30_QTY) = dUnderQty
                            drPosted.Item(COL_RECEIVED_30_QTY) = dOTQty

                            ' A raised start means no older bucket can have a range of its own.
                            ' The older columns are set to 0 and the later steps are skipped.
                            ' Example: if sItem_ID equals the picker date minus 10 days, the
                            ' 60-day, 90-day and over columns all become 0.
                            If Val(sFromDate1) = Val(sItem_ID) Then
                                drPosted.Item(COL_DAY_60_QTY) = 0
                                drPosted.Item(COL_RECEIVED_60_QTY) = 0
                                drPosted.Item(COL_DAY_90_QTY) = 0
                                drPosted.Item(COL_RECEIVED_90_QTY) = 0
                                drPosted.Item(COL_DAY_OVER_QTY) = 0
                                drPosted.Item(COL_RECEIVED_OVER_QTY) = 0
                                Exit For
                            End If

                        Case 2
                            ' last month
                            sFromDate1 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-60)), False, True, True)   'two months ago
                            ' The window runs from 60 to 31 days back. If the start is before
                            ' sItem_ID, both ends collapse onto sItem_ID; if only the end is
                            ' before it, only the end moves.
                            sFromDate2 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-31)), False, True, True)
                            ' if it goes back further than the last date, hard set to last date.
                            If Val(sFromDate1) < Val(sItem_ID) Then
                                sFromDate1 = sItem_ID
                                sFromDate2 = sItem_ID
                            ElseIf Val(sFromDate2) < Val(sItem_ID) Then
                                sFromDate2 = sItem_ID
                            End If
                            dOTQty = avGetOnHandQty(iItem_ID, sFromDate1, sFromDate2)
                            dUnderQty = avGetReceivedQty(iItem_ID, sFromDate1, sFromDate2)
                            drPosted.Item(COL_DAY_60_QTY) = dUnderQty
                            drPosted.Item(COL_RECEIVED_60_QTY) = dOTQty
                            ' Same early exit as step 1, applied to the two remaining older
                            ' buckets.
                            If Val(sFromDate1) = Val(sItem_ID) Then
                                drPosted.Item(COL_DAY_90_QTY) = 0
                                drPosted.Item(COL_RECEIVED_90_QTY) = 0
                                drPosted.Item(COL_DAY_OVER_QTY) = 0
                                drPosted.Item(COL_RECEIVED_OVER_QTY) = 0
                                Exit For
                            End If

                        Case 3
                            ' two months ago
                            sFromDate1 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-90)), False, True, True)
                            sFromDate2 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-61)), False, True, True)
                            ' if it goes back further than the last date, hard set to last date.
                            If Val(sFromDate1) < Val(sItem_ID) Then
                                sFromDate1 = sItem_ID
                                sFromDate2 = sItem_ID
                            ElseIf Val(sFromDate2) < Val(sItem_ID) Then
                                sFromDate2 = sItem_ID
                            End If
                            dOTQty = avGetOnHandQty(iItem_ID, sFromDate1, sFromDate2)
                            dUnderQty = avGetReceivedQty(iItem_ID, sFromDate1, sFromDate2)
                            drPosted.Item(COL_DAY_90_QTY) = dUnderQty
                            drPosted.Item(COL_RECEIVED_90_QTY) = dOTQty
                            If Val(sFromDate1) = Val(sItem_ID) Then
                                drPosted.Item(COL_DAY_OVER_QTY) = 0
                                drPosted.Item(COL_RECEIVED_OVER_QTY) = 0
                                Exit For
                            End If

                        Case 4
                            ' more than 3 months
                            sFromDate1 = sItem_ID
                            sFromDate2 = DateFormatting.FormatDate(CStr(dtpDate.Value.Date.AddDays(-91)), False, True, True)
                            ' if it goes back further than the last date, hard set to last date.
                            If Val(sFromDate2) < Val(sItem_ID) Then
                                sFromDate2 = sItem_ID
                            End If
                            dOTQty = avGetOnHandQty(iItem_ID, sFromDate1, sFromDate2)
                            dUnderQty = avGetReceivedQty(iItem_ID, sFromDate1, sFromDate2)
                            drPosted.Item(COL_DAY_OVER_QTY) = dUnderQty
                            drPosted.Item(COL_RECEIVED_OVER_QTY) = dOTQty
                    End Select
                Next

                ' Added whether the step loop ran to the end or left early.
                m_dsReport.ReportTable.Rows.Add(drPosted)
            Next

            ' bind data to report
            ObjRpt.SetDataSource(m_dsReport)

            ' PDF
            If mvbPDF Then
                ' The export folder at AppState.ServerHost is created if it is missing, before the
                ' export writes FULL_REPORT_PDF.
                If Not System.IO.Directory.Exists(AppState.ServerHost) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If

                m_arpt.ExportReportToDisk(ObjRpt, FULL_REPORT_PDF, "", "")

                If Not mvbPrint Then
                    Me.Close()
                End If
            End If

            ' print or view
            If mvbPrint Then
                ' Prints one collated copy. Page bounds of 0 and 0 tell the Crystal Reports engine
                ' to print all pages.
                ObjRpt.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                ' In view mode, the viewer fills the form and hides the group tree.
                With crvBin
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
            End If

            Me.Controls.Add(crvBin)

            ' When ShowParameters is on, the controller is given the report's name, date and
            ' document before it replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With m_arpt
                    .ReportName = THIS_REPORT_NAME
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = ObjRpt
                    .ReplaceToolbarButtons(crvBin)
                End With
            End If

            Me.Controls.Add(crvBin)
            ' Giving the viewer its source last shows the report once the controls are in place.
            crvBin.ReportSource = ObjRpt
        Catch theException As Win32Exception
            If theException.NativeErrorCode = 1223 Then
                ' cancelled report with the print dialog is not an error
                Me.Close()
            Else
                AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, theException.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one filter of a posting-date range plus the item key, and runs two scalar queries
    ''' with it through DatabaseModule.ExecuteScalarString, chosen by label. The result is the first
    ''' total minus the return total. Val turns each returned string into a number, and non-numeric
    ''' text becomes 0.
    ''' </summary>
    Private Function avGetOnHandQty(ByVal iItemID As Int32, ByVal sFromDate As String, ByVal sToDate As String) As Double
        ' =================================================================================
        '   Procedure:      avGetOnHandQty
        ' ---------------------------------------------------------------------------------
        Dim ColumnsValues As Dictionary(Of [String], [String]) = Nothing
        Dim dSum_Act_Qty As Double = 0.0
        Dim sLabel_ID As String = ""

        Try
            ColumnsValues = New Dictionary(Of [String], [String])
            sLabel_ID = BO_INVCTRANS_TABLE_NAME
            ColumnsValues.Clear()

            '   get totals
            If Val(sFromDate) > Val(sToDate) Then
                ColumnsValues.Add(BO_INVCTRANS_POST_DATE_COLUMN, sToDate)
                ColumnsValues.Add(BO_INVCTRANS_POST_DATE_COLUMN & LESS_THAN_EQUAL_SIGN, sFromDate)
            Else
                ColumnsValues.Add(BO_INVCTRANS_POST_DATE_COLUMN & GREATER_THAN_EQUAL_SIGN, sFromDate)
                ColumnsValues.Add(BO_INVCTRANS_POST_DATE_COLUMN, sToDate)
            End If

            ColumnsValues.Add(DTL_OBJ_KEY_COLUMN, CStr(iItemID))

            ' Both queries reuse the same dictionary, so they share the same date range and item.
            dSum_Act_Qty = Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = BO_INVCTRANS_RETURN_LABEL
            dSum_Act_Qty -= Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))

            Return dSum_Act_Qty
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
            ' Returning 0 on failure lets the caller's arithmetic go on, so a failed query shows
            ' up as a zero in the report.
            Return 0.0
        Finally
            ColumnsValues = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same filter layout on the receiving date column and runs seven scalar queries. The
    ''' net is three received totals, minus three issued totals, plus a fourth received total.
    ''' Example: received 10, 5 and 0, issued 3, 2 and 0, and a fourth received total of 1 give 11.
    ''' </summary>
    Private Function avGetReceivedQty(ByVal iItemID As Int32, ByVal sFromDate As String, ByVal sToDate As String) As Double
        ' =================================================================================
        '   Procedure:      avGetReceivedQty
        ' ---------------------------------------------------------------------------------
        Dim ColumnsValues As Dictionary(Of [String], [String]) = Nothing
        Dim dSum_Act_Qty As Double = 0.0
        Dim sLabel_ID As String = ""

        Try
            ColumnsValues = New Dictionary(Of [String], [String])
            ColumnsValues.Clear()

            '   get totals
            If Val(sFromDate) > Val(sToDate) Then
                ColumnsValues.Add(PO_RECVTRANS_RECVTRANS_DATE_COLUMN, sToDate)
                ColumnsValues.Add(PO_RECVTRANS_RECVTRANS_DATE_COLUMN & LESS_THAN_EQUAL_SIGN, sFromDate)
            Else
                ColumnsValues.Add(PO_RECVTRANS_RECVTRANS_DATE_COLUMN & GREATER_THAN_EQUAL_SIGN, sFromDate)
                ColumnsValues.Add(PO_RECVTRANS_RECVTRANS_DATE_COLUMN, sToDate)
            End If

            ColumnsValues.Add(DTL_OBJ_KEY_COLUMN, CStr(iItemID))

            sLabel_ID = PO_RECVTRANS_TABLE_NAME
            dSum_Act_Qty += Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = RECEIVED_QTY_LABEL_2
            dSum_Act_Qty += Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = RECEIVED_QTY_LABEL_3
            dSum_Act_Qty += Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = ISSUED_QTY_LABEL_1
            dSum_Act_Qty -= Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = ISSUED_QTY_LABEL_2
            dSum_Act_Qty -= Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = ISSUED_QTY_LABEL_3
            dSum_Act_Qty -= Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))
            sLabel_ID = RECEIVED_QTY_LABEL_4
            dSum_Act_Qty += Val(DatabaseModule.ExecuteScalarString(sLabel_ID, ColumnsValues))

            Return dSum_Act_Qty
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
            Return 0.0
        Finally
            ColumnsValues = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Picks the command suffix from how the two dates compare, and binds both dates as parameters.
    ''' It fills avdTable through the shared AppState.DbConnection; SqlDataAdapter.Fill opens a
    ''' closed connection and closes it again afterwards.
    ''' </summary>
    Private Sub avLoadQuery()
        ' =================================================================================
        '   Procedure:      avLoadQuery
        '
        '   Description:    Query Data
        '
        '   Returns   :     none
        ' ---------------------------------------------------------------------------------
        Dim internalAdapter As SqlDataAdapter = Nothing
        Dim sCommand As String = ""

        Try
            sCommand = ORDER_NUMBER_COMMAND

            ' If the picker date is later than m_sFromDate, the TO_DATE suffix is added. If the
            ' two are equal, or the picker date is earlier, the FROM_DATE suffix is used.
            If Val(m_sToDate) > Val(m_sFromDate) Then
                sCommand += ORDER_NUMBER_TO_DATE
            Else
                sCommand += ORDER_NUMBER_FROM_DATE
            End If

            internalAdapter = New SqlDataAdapter
            internalAdapter.SelectCommand = New SqlCommand

            With internalAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = sCommand
                .Parameters.AddWithValue(FROM_DATE, m_sFromDate)
                .Parameters.AddWithValue(TO_DATE, m_sToDate)
            End With

            ' Fill appends to any rows already present, so the table is cleared first.
            avdTable.Rows.Clear()
            internalAdapter.Fill(avdTable)
            internalAdapter.Dispose()
            internalAdapter = Nothing
        Catch ex As Exception
            AppState.HandleError(susClassName & FNAME_SEPARATOR & BEX_MSG_SEPARATOR, ex.ToString, "")
        End Try
    End Sub

End Class
