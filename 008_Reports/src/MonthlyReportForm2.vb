' Builds and shows a monthly VAT tax report in a Crystal Reports viewer hosted on this form. On
' load the month and year lists are filled and the Show handler runs once, so a report for the
' default period appears straight away. Each Show reloads the .rpt file, checks that a month is
' chosen, works out the first and last day of that month, fetches several DataTables from
' ReportRepository and sums them per rate into the VATTax_data table of ReportDataSet14. The flags
' mbLCTxns and mbRetnRT, set during Show, decide which extra tables are summed and which report
' objects are hidden or moved. Totals and header texts are written straight into named text
' objects of the report before the dataset is bound.
Imports ComponentFactory.Krypton
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

''' <summary>
''' Form that owns the report document, the viewer and all intermediate tables; the Show handler
''' fills the fields and the helpers it calls in sequence read them.
''' </summary>
Public Class MonthlyReportForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Local Declarations"
    ''' <summary>
    ''' Prefixed to the location string passed to AppState.HandleError, so a failure in LoadMonths
    ''' is logged as "Reports.MonthlyReportForm2: LoadMonths2".
    ''' </summary>
    Private msModule As String = "Reports.MonthlyReportForm2: "
    Private mclsBills As ReportRepository
    ''' <summary>
    ''' Dataset bound to the report; only its VATTax_data table is filled here, and it is created in
    ''' the Load handler before the first Show.
    ''' </summary>
    Private mDSet As ReportDataSet14
    ''' <summary>
    ''' Replaced with a freshly loaded document on every Show, so layout edits made by
    ''' ReportAmtSpaceAdjust never pile up across runs; it is closed and disposed before replacement
    ''' and on form close.
    ''' </summary>
    Private mrptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' One viewer instance reused across Show clicks; only its ReportSource changes between runs.
    ''' </summary>
    Private mRptVwr As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private mrclsRepFuncs As ReportController
    Private miBillId As Integer
    ''' <summary>
    ''' True when Literals.qrySelLCTxns returns any rows; it gates fetching and summing of mdtLCCR,
    ''' mdtSR and mdtPR and helps pick the report layout.
    ''' </summary>
    Private mbLCTxns As Boolean
    ''' <summary>
    ''' These start as empty tables and are replaced by repository results in Show; mdtLCCR is only
    ''' refreshed while mbLCTxns is True, and LoadVATTaxRptData reads it only under that same flag.
    ''' </summary>
    Private mdtLC As New DataTable
    Private mdtLCCR As New DataTable
    ''' <summary>
    ''' Replaced by repository results on every Show and read by LoadVATTaxRptData; mdtSR and mdtPR
    ''' are only fetched while mbLCTxns is True.
    ''' </summary>
    Private mdtSC As DataTable
    Private mdtSCCR As DataTable
    Private mdtSR As DataTable
    Private mdtPR As DataTable
    ''' <summary>
    ''' Per-rate scratch sums: LoadVATTaxRptData resets them to zero for each rate row, adds the
    ''' matching source rows into them and then copies them into that row.
    ''' </summary>
    Private mSrvcRate As Double
    Private mLbrRate As Double
    Private mExcSrvcRate As Double
    Private mExcepRate As Double
    Private mOtherRate As Double
    Private mRexpRate As Double
    Private mRateTotal As Double
    ''' <summary>
    ''' Its row count sets mbRetnRT, and its VatValue amounts are only summed while that flag is
    ''' True.
    ''' </summary>
    Private mdtVATRate As DataTable
    Private mdtVTax As Double
    ''' <summary>
    ''' First and last day of the chosen month, computed in Show and passed to the repository calls.
    ''' </summary>
    Private mdFromDate As DateTime
    Private mdToDate As DateTime
    ''' <summary>
    ''' True when mdtVATRate has any rows for the period; together with mbLCTxns it chooses one of
    ''' four layout branches.
    ''' </summary>
    Private mbRetnRT As Boolean
#End Region

    ''' <summary>
    ''' Builds the designer controls only; the data objects are created in the Load handler.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "private"

    ''' <summary>
    ''' Writes header, period and footer text straight into named text objects of the loaded report,
    ''' so it must run after mrptDoc.Load; one Try covers every line, so a failing lookup skips all
    ''' later assignments.
    ''' </summary>
    Private Sub LoadReportParaVatTax()
        Try

            mrclsRepFuncs.FindTextObject("txtCoName", mrptDoc).Text = AppState.headerText1

            mrclsRepFuncs.FindTextObject("txtCoAdd", mrptDoc).Text = AppState.CurrentUser

            mrclsRepFuncs.FindTextObject("txtCoCntctPer", mrptDoc).Text = AppState.ContactInfo

            mrclsRepFuncs.FindTextObject("txtCoPhone", mrptDoc).Text = AppState.CurrentModule

            ' Only the #CoRegNo token inside the text already in the report is replaced with
            ' AppState.AppName; if the token is absent the text stays unchanged.
            mrclsRepFuncs.FindTextObject("txtCoRegNo", mrptDoc).Text = Replace(mrclsRepFuncs.FindTextObject("txtCoRegNo", mrptDoc).Text, "#CoRegNo", AppState.AppName)

            ' The period is the visible month name and the year text joined by one space.
            mrclsRepFuncs.FindTextObject("txtPeriod", mrptDoc).Text = Me.cboMonth.Text & " " & Me.cboYear.Text

            mrclsRepFuncs.FindTextObject("txtVATRate", mrptDoc).Text = AppState.DisabledMessage

            mrclsRepFuncs.SetReportDates(mrptDoc, "txtPrintDate", "txtPrintTime")
            mrclsRepFuncs.SetReportFooter(mrptDoc, "txtFooter")

        Catch ex As Exception
            AppState.HandleError(msModule & "LoadReportParaVatTax5", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the month list with a placeholder at index 0 followed by the twelve month names, so a
    ''' list index equals its month number, then fills the year list.
    ''' </summary>
    Private Sub LoadMonths()
        Dim sYear As ComboBoxFiller = Nothing

        Try
            Me.cboMonth.Items.Add("Select Month")
            For i As Integer = 1 To 12
                Me.cboMonth.Items.Add(MonthName(i))
            Next
            ' Month returns 1 to 12, which selects that month's name because the placeholder
            ' occupies index 0; a reference date in month 3 selects the third month name.
            Me.cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            sYear = New ComboBoxFiller
            sYear.FillComboBox(Me.cboYear)
            ' The year is only preselected when the filler produced items; with an empty list
            ' cboYear has no text, and CInt on it in Show raises an error that Show's handler
            ' logs.
            If Me.cboYear.Items.Count > 0 Then
                Me.cboYear.SelectedItem = AppState.WorkingYear
            End If
        Catch ex As Exception
            AppState.HandleError(msModule & "LoadMonths2", ex.Message, "")
        Finally
            sYear = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates one VATTax_data row per rate returned by qrySelReportVatTaxData, then for each rate
    ''' sums the matching rows of up to seven source tables by RateID, stores each sum in its own
    ''' column and a signed combination in TotVTax, and writes the column totals into the report's
    ''' total text objects. Show must fill the source tables and set both flags before calling it.
    ''' </summary>
    Private Sub LoadVATTaxRptData()
        Dim sSQL As String = ""
        Dim iRateID As Integer = 0
        ' Running totals across all rates, one per column, formatted into the report's total text
        ' objects at the end.
        Dim dtotalCBR As Double = 0
        Dim dtotalSR As Double = 0
        Dim dtotalPR As Double = 0
        Dim dtotalSCNL As Double = 0
        Dim dtotalSCPC As Double = 0
        Dim dTotSR As Double = 0
        Dim dtotalCCNL As Double = 0
        Dim dtotalCCPC As Double = 0
        Dim cmdTemp As SqlCommand = Nothing
        Dim dtrTemp As SqlDataReader = Nothing
        Dim r As DataRow


        Try
            ' The rows are cleared first so that clicking Show again does not append a second set
            ' of rates, and a failed query leaves no rates of an earlier period.
            mDSet.Tables("VATTax_data").Rows.Clear()
            sSQL = qrySelReportVatTaxData
            cmdTemp = New SqlClient.SqlCommand()
            With cmdTemp
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL

                .Parameters.Clear()
                ' The query takes no parameters, so every rate it returns gets a row whatever
                ' month is chosen.
                dtrTemp = .ExecuteReader
            End With

            While dtrTemp.Read

                r = mDSet.Tables("VATTax_data").NewRow
                r.Item("RateID") = dtrTemp.Item("RateID")
                r.Item("RateDesc") = dtrTemp.Item("RateDesc")
                ' Every amount column starts at zero so a rate with no matching source rows still
                ' shows zeros.
                r.Item("CBRAmt") = 0
                r.Item("SR_Amt") = 0
                r.Item("PR_Amt") = 0
                r.Item("SC_VT_Amt") = 0
                r.Item("SC_NVT_Amt") = 0
                r.Item("LC_VT_Amt") = 0
                r.Item("LC_NVT_Amt") = 0
                r.Item("TotVTax") = 0
                mDSet.Tables("VATTax_data").Rows.Add(r)

            End While
            ' The reader is closed before the summing loop; the Finally block closes it only if an
            ' exception left it open.
            dtrTemp.Close()

            For Ndx As Integer = 0 To mDSet.Tables("VATTax_data").Rows.Count - 1
                r = mDSet.Tables("VATTax_data").Rows(Ndx)
                iRateID = mDSet.Tables("VATTax_data").Rows(Ndx)("RateID")
                mSrvcRate = 0
                mExcepRate = 0
                mdtVTax = 0
                mOtherRate = 0
                mLbrRate = 0
                mRexpRate = 0
                mRateTotal = 0
                mExcSrvcRate = 0
                ' Each source table is scanned in full for every rate, so the work grows with
                ' rates times source rows; source rows whose RateID matches no rate row are never
                ' counted.
                For I As Integer = 0 To mdtLC.Rows.Count - 1
                    If iRateID = mdtLC.Rows(I)("RateID") Then
                        mSrvcRate = mSrvcRate + Val(mdtLC.Rows(I)("SvValue"))
                    End If
                Next
                For I As Integer = 0 To mdtSC.Rows.Count - 1
                    If iRateID = mdtSC.Rows(I)("RateID") Then
                        mExcepRate = mExcepRate + Val(mdtSC.Rows(I)("LbValue"))
                    End If
                Next

                ' Only summed when mdtVATRate had rows for the period; otherwise PR_Amt stays
                ' zero.
                If mbRetnRT Then
                    For I As Integer = 0 To mdtVATRate.Rows.Count - 1
                        If iRateID = mdtVATRate.Rows(I)("RateID") Then
                            mdtVTax = mdtVTax + Val(mdtVATRate.Rows(I)("VatValue"))
                        End If
                    Next
                End If

                For I As Integer = 0 To mdtSCCR.Rows.Count - 1
                    If iRateID = mdtSCCR.Rows(I)("RateID") Then
                        mOtherRate = mOtherRate + Val(mdtSCCR.Rows(I)("SRAmt"))
                    End If
                Next

                ' These three tables are only fetched in Show when mbLCTxns is True, so they are
                ' only read under the same flag; otherwise SC_NVT_Amt, LC_VT_Amt and LC_NVT_Amt
                ' stay zero.
                If mbLCTxns Then
                    For i As Integer = 0 To mdtLCCR.Rows.Count - 1
                        If iRateID = mdtLCCR.Rows(i)("RateID") Then
                            mLbrRate = mLbrRate + Val(mdtLCCR.Rows(i)("LCValue"))
                        End If
                    Next
                    For i As Integer = 0 To mdtSR.Rows.Count - 1
                        If iRateID = mdtSR.Rows(i)("RateID") Then
                            mRexpRate = mRexpRate + Val(mdtSR.Rows(i)("PRAmt"))
                        End If
                    Next
                    For i As Integer = 0 To mdtPR.Rows.Count - 1
                        If iRateID = mdtPR.Rows(i)("RateID") Then
                            mRateTotal = mRateTotal + Val(mdtPR.Rows(i)("CBRAmt"))
                        End If
                    Next

                End If

                ' TotVTax adds CBRAmt, SR_Amt, PR_Amt, SC_NVT_Amt and LC_VT_Amt and subtracts
                ' SC_VT_Amt and LC_NVT_Amt; for example 100 + 20 + 5 - 10 + 3 + 4 - 2 gives 120.
                mExcSrvcRate = mSrvcRate + mExcepRate + mdtVTax
                mExcSrvcRate = mExcSrvcRate - mOtherRate
                mExcSrvcRate = mExcSrvcRate + mLbrRate + mRexpRate
                mExcSrvcRate = mExcSrvcRate - mRateTotal
                ' Each per-rate sum goes into its column and into one running total; the local
                ' total names differ from the column names, so check the pairing here before
                ' changing either.
                r.Item("CBRAmt") = mSrvcRate
                dtotalCBR = dtotalCBR + mSrvcRate
                r.Item("SR_Amt") = mExcepRate
                dtotalSR = dtotalSR + mExcepRate
                r.Item("PR_Amt") = mdtVTax
                dtotalPR = dtotalPR + mdtVTax
                r.Item("SC_VT_Amt") = mOtherRate
                dtotalSCNL = dtotalSCNL + mOtherRate
                r.Item("SC_NVT_Amt") = mLbrRate
                dtotalSCPC = dtotalSCPC + mLbrRate
                r.Item("LC_VT_Amt") = mRexpRate
                dTotSR = dTotSR + mRexpRate
                r.Item("LC_NVT_Amt") = mRateTotal
                dtotalCCNL = dtotalCCNL + mRateTotal
                r.Item("TotVTax") = mExcSrvcRate
                dtotalCCPC = dtotalCCPC + mExcSrvcRate
                ' Commits the edited row at once, so the table carries no pending changes when it
                ' is bound to the report.
                mDSet.Tables("VATTax_data").AcceptChanges()
            Next

            ' Totals are formatted with AppState.numberFormat and written as text here rather than
            ' computed by the report from the bound rows.
            mrclsRepFuncs.FindTextObject("txtTotCBRAmt", mrptDoc).Text = Format(dtotalCBR, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotSRAmt", mrptDoc).Text = Format(dtotalSR, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotPRAmt", mrptDoc).Text = Format(dtotalPR, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotSCVTAmt", mrptDoc).Text = Format(dtotalSCNL, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotSCNVTAmt", mrptDoc).Text = Format(dtotalSCPC, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotLCVTAmt", mrptDoc).Text = Format(dTotSR, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotLCNVTAmt", mrptDoc).Text = Format(dtotalCCNL, AppState.numberFormat)
            mrclsRepFuncs.FindTextObject("txtTotVTax", mrptDoc).Text = Format(dtotalCCPC, AppState.numberFormat)

        Catch sqlex As SqlClient.SqlException
            ' A SQL error is logged with the query text; in either case the method returns
            ' normally and Show goes on to render whatever rows were added.
            AppState.HandleError(msModule & "LoadVATTaxRptData4", sqlex.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(msModule & "LoadVATTaxRptData5", ex.Message, "")
        Finally
            If dtrTemp IsNot Nothing AndAlso Not dtrTemp.IsClosed Then
                dtrTemp.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets mbLCTxns from whether Literals.qrySelLCTxns returns any rows; if the query fails the
    ''' flag keeps its previous value, which is False on the first run.
    ''' </summary>
    Private Sub GetlctxnsettingFromCO()
        Dim sSQL As String = ""

        Try
            sSQL = Literals.qrySelLCTxns
            mbLCTxns = DatabaseModule.QueryHasRows(sSQL)
        Catch SqlExcp As SqlClient.SqlException
            AppState.HandleError(msModule & "GetlctxnsettingFromCO1", SqlExcp.Message, sSQL)
        Catch ex As Exception
            AppState.HandleError(msModule & "GetlctxnsettingFromCO5", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Hides and shifts report objects to match the four combinations of mbRetnRT and mbLCTxns,
    ''' leaving the designed layout as is when both are True. It edits the freshly loaded document,
    ''' so it must run after the Load in Show and before the viewer shows it.
    ''' </summary>
    Private Sub ReportAmtSpaceAdjust()
        Try

            If mbRetnRT And mbLCTxns Then
                Exit Sub
            ElseIf Not mbRetnRT And mbLCTxns Then
                ' This branch suppresses three objects and moves neighbouring objects left into
                ' the freed space.
                mrclsRepFuncs.FindTextObject("Text181", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("Text188", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("Text60", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT46", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT214", mrptDoc).Left

                ' Each moved object is placed 50 units right of its reference object's right edge,
                ' that is reference Left plus Width plus 50.
                mrclsRepFuncs.FindTextObject("TEXT40", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text188", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text188", mrptDoc).Width + 50
                mrclsRepFuncs.FindTextObject("TEXT25", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT45", mrptDoc).Left + mrclsRepFuncs.FindTextObject("TEXT45", mrptDoc).Width + 50
                mrclsRepFuncs.FindTextObject("TEXT23", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT44", mrptDoc).Left + mrclsRepFuncs.FindTextObject("TEXT44", mrptDoc).Width + 50
                mrclsRepFuncs.FindTextObject("Text183", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text216", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text216", mrptDoc).Width + 50

                mrclsRepFuncs.FindFieldObject("TEXT16", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT46", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("Text411", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text411", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("Text211", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text211", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("Text210", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text210", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("Text199", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text199", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("Text198", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text198", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("Text213", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text213", mrptDoc).Left

                mrclsRepFuncs.FindTextObject("TEXT19", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT41", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("TEXT20", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT42", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("TEXT21", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT43", mrptDoc).Left
                mrclsRepFuncs.FindLineObject("Text206", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Text203", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Text204", mrptDoc).ObjectFormat.EnableSuppress = True

                ' Box2's right edge is set to 100 units past Text212's right edge.
                mrclsRepFuncs.FindBoxObject("Box2", mrptDoc).Right = mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Width + 100

                ' Order matters: Box takes Box1's right edge first and Box20 then copies Box, so
                ' both end where Box1 ends.
                mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box1", mrptDoc).Right
                mrclsRepFuncs.FindBoxObject("Box20", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right
            ElseIf mbRetnRT And Not mbLCTxns Then
                ' With mbLCTxns False the three columns fed only under that flag stay zero, and
                ' this branch suppresses a set of text, field and line objects and moves others
                ' left.
                mrclsRepFuncs.FindTextObject("TEXT46", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT350", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT16", mrptDoc).ObjectFormat.EnableSuppress = True

                mrclsRepFuncs.FindFieldObject("TEXT41", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("TEXT42", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("TEXT43", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT40", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT25", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT23", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT24", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT19", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("TEXT20", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT21", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("Text206", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text203", mrptDoc).Left
                mrclsRepFuncs.FindLineObject("Line1", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line2", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line3", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line4", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line5", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line6", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line7", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line8", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line9", mrptDoc).ObjectFormat.EnableSuppress = True

                mrclsRepFuncs.FindBoxObject("Box2", mrptDoc).Right = mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Width + 100

                mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box1", mrptDoc).Right
                mrclsRepFuncs.FindBoxObject("Box20", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right

            ElseIf Not mbRetnRT And Not mbLCTxns Then
                ' With both flags False the largest set is suppressed, including Line1 to Line12,
                ' and the remaining objects shift left.
                mrclsRepFuncs.FindTextObject("TEXT46", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT350", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT16", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("TEXT40", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("TEXT25", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("TEXT23", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("TEXT24", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindFieldObject("Text206", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("Text203", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("Text204", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("Text181", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindTextObject("Text61", mrptDoc).ObjectFormat.EnableSuppress = True

                mrclsRepFuncs.FindTextObject("TEXT22", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT45", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("TEXT32", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text188", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text188", mrptDoc).Width + 50
                mrclsRepFuncs.FindFieldObject("Text183", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text411", mrptDoc).Left
                mrclsRepFuncs.FindFieldObject("Text211", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("Text210", mrptDoc).Left = mrclsRepFuncs.FindTextObject("Text488", mrptDoc).Left
                mrclsRepFuncs.FindTextObject("TEXT19", mrptDoc).Left = mrclsRepFuncs.FindTextObject("TEXT41", mrptDoc).Left

                mrclsRepFuncs.FindLineObject("Line1", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line2", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line3", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line4", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line5", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line6", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line7", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line8", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line9", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line10", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line11", mrptDoc).ObjectFormat.EnableSuppress = True
                mrclsRepFuncs.FindLineObject("Line12", mrptDoc).ObjectFormat.EnableSuppress = True

                mrclsRepFuncs.FindBoxObject("Box2", mrptDoc).Right = mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Left + mrclsRepFuncs.FindTextObject("Text212", mrptDoc).Width + 100

                mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box1", mrptDoc).Right
                mrclsRepFuncs.FindBoxObject("Box20", mrptDoc).Right = mrclsRepFuncs.FindBoxObject("Box", mrptDoc).Right

            End If


        Catch ex As Exception
            ' One Try covers the whole branch, so a name missing from the report stops the
            ' remaining adjustments but Show still renders.
            AppState.HandleError(msModule & "ReportAmtSpaceAdjust8", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False while the placeholder at index 0 is selected, after showing a message whose
    ''' button choice is not read; the year is not checked here.
    ''' </summary>
    Private Function ReportCriteriaValid() As Boolean
        Try
            If Me.cboMonth.SelectedIndex = 0 Then
                zaldetiaMsgBox.Show("Select Month", AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                Return False
            End If

            ReportCriteriaValid = True

        Catch ex As Exception
            AppState.HandleError(msModule & "RptCriteriaOk7", ex.Message, "")
            ReportCriteriaValid = False
        End Try

    End Function

    ''' <summary>
    ''' Drives the whole report: releases the previous document, loads the .rpt file, validates the
    ''' month, fetches that month's data, fills and totals VATTax_data, adjusts the layout, fills
    ''' header text, then binds the dataset and shows it in the viewer.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim sRptPath As String = AppState.LicenseKey & "VATTaxReport.rpt"

        Try

            ' The viewer is detached before the old document is closed so it never points at a
            ' disposed document.
            If Me.mrptDoc IsNot Nothing Then
                Me.mRptVwr.ReportSource = Nothing
                Me.mrptDoc.Close()
                Me.mrptDoc.Dispose()
            End If
            Me.mrptDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Me.mrptDoc.Load(sRptPath)

            ' Validation runs after the load, so an invalid month still discards the earlier
            ' report without showing a new one.
            If Not ReportCriteriaValid() Then

                Exit Sub
            End If

            ' The flag must be set before the fetches below and before LoadVATTaxRptData and
            ' ReportAmtSpaceAdjust read it.
            GetlctxnsettingFromCO()


            ' The month index doubles as the month number because of the placeholder at index 0;
            ' index 2 gives the first of February, and AddMonths(1).AddDays(-1) gives its last
            ' day, the 28th or 29th.
            mdFromDate = DateSerial(CInt(Me.cboYear.Text), Me.cboMonth.SelectedIndex, 1)
            mdToDate = mdFromDate.AddMonths(1).AddDays(-1)

            mdtLC = mclsBills.GetDailyBalances(mdFromDate, mdToDate)
            mdtSC = mclsBills.GetMergedReport(mdFromDate, mdToDate)
            mdtVATRate = mclsBills.GetRangeTable(mdFromDate, mdToDate)
            ' mbRetnRT is recomputed on every run from this table's row count.
            If mdtVATRate.Rows.Count > 0 Then
                mbRetnRT = True
            Else
                mbRetnRT = False
            End If
            mdtSCCR = mclsBills.GetRangeRows(mdFromDate, mdToDate)
            ' Without mbLCTxns these three tables are not refreshed; they are not read then
            ' either, because LoadVATTaxRptData checks the same flag.
            If mbLCTxns Then

                ' Only the start date is passed here, and LoadAllRows takes no dates at all.
                mdtLCCR = mclsBills.GetRoundedDifferences(mdFromDate)
                mdtSR = mclsBills.LoadAllRows()
                mdtPR = mclsBills.GetDateRangeTable(mdFromDate, mdToDate)
            End If
            ' These three steps only edit the document now loaded; binding comes after them so the
            ' report is shown with totals, layout and headers in place.
            LoadVATTaxRptData()

            ReportAmtSpaceAdjust()

            LoadReportParaVatTax()

            ' SetDataSource is given the whole ReportDataSet14, including the VATTax_data rows
            ' filled above.
            Me.mrptDoc.SetDataSource(mDSet)
            With Me.mRptVwr
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            ' The same viewer is added on every Show and docked to fill the form.
            Me.Controls.Add(Me.mRptVwr)
            Me.mRptVwr.ReportSource = Me.mrptDoc
            ' Only when AppSettings.ShowParameters is set does ReportController get the name,
            ' period, kind and document and replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With Me.mrclsRepFuncs
                    .ReportName = "VAT Tax Report"
                    .ReportDate = Me.cboMonth.Text & " " & Me.cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = Me.mrptDoc
                    .ReplaceToolbarButtons(Me.mRptVwr)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(msModule & "btnShow5", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Closes and disposes the current report document and drops the references to the dataset,
    ''' viewer, controller and repository.
    ''' </summary>
    Private Sub VATRptFrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            mDSet = Nothing
            mRptVwr = Nothing
            If mrptDoc IsNot Nothing Then
                mrptDoc.Close()
                mrptDoc.Dispose()
            End If
            mrptDoc = Nothing
            mrclsRepFuncs = Nothing
            mclsBills = Nothing

        Catch ex As Exception
            AppState.HandleError(msModule & "frmRpt_Closed(1)", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates the controller, repository and dataset first, since LoadMonths and the Show handler
    ''' use them, then calls the Show handler directly so a report for the default month appears on
    ''' opening.
    ''' </summary>
    Private Sub VATRptFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The icon is taken from TapeChartForm through My.Forms, which creates that form's
            ' default instance if none exists yet.
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            mrclsRepFuncs = New ReportController
            mclsBills = New ReportRepository
            mDSet = New ReportDataSet14
            Call LoadMonths()

            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(msModule & "VATRptFrm_Load(1)", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
