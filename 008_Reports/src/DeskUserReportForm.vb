' Builds a day-by-day Crystal Reports summary for one desk user over a chosen date range. Loading
' the form sets up the date pickers and the user list, creates the dataset, report document,
' viewer and controller, and then takes the same path as the Show button. That path checks the
' range, loads the .rpt file and fills its header texts. It then runs a series of parameterized
' queries into the form's DataTable fields. Finally, GetData walks every day of the range, turns
' those tables into rows of reportData.bdqg and writes grand totals into the report's text
' objects. Every query reads the pickers and the user combo at the moment it runs, through
' GetDatatable.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class DeskUserReportForm
    ''' <summary>
    ''' Put in front of the method name in every HandleError call, so a logged message shows this
    ''' form and the method that failed.
    ''' </summary>
    Private errorPrefix As String = "DeskUserReportForm.vb >> "
    ''' <summary>
    ''' Grand customer counts are kept as fields and reset at the start of each GetData run, so
    ''' pressing Show again does not add onto the previous run's sums.
    ''' </summary>
    Private totalCustMC As Integer
    Private totalCustMT As Integer
    ''' <summary>
    ''' Money totals for the whole range. For each day they add the day's gross amount minus that
    ''' day's flagged amount. GetData writes them into report text objects after its loop.
    ''' </summary>
    Private totalPT, totalPT2, totalPC, totalPC2, totalRestock, totalNSA As Double
    ''' <summary>
    ''' The Query methods fill these tables and GetData reads them. A table fetched with hasDate
    ''' True, the default, is keyed on the date column so GetData can Find a day's row. A keyed
    ''' table stays Nothing when its query fails, and GetData skips any table that is Nothing.
    ''' </summary>
    Private dtOvrData As DataTable = Nothing
    Private dtOvrData2 As DataTable = Nothing
    Private dtOctData As DataTable = Nothing
    Private dtOctData2 As DataTable = Nothing
    Private dtCustMCData As DataTable = Nothing
    Private dtCustMTData As DataTable = Nothing
    ''' <summary>
    ''' The dtPrl and dtInv tables and dtIn2Data are fetched with hasDate False. They have no key,
    ''' so GetData reads them through a filtered DefaultView instead of Find. dtPrlData2 through
    ''' dtPrlData5 are filled only when their flag is on.
    ''' </summary>
    Private dtPrlData As DataTable = Nothing
    Private dtPrlData2 As DataTable = Nothing
    Private dtPrlData3 As DataTable = Nothing
    Private dtInvData As DataTable = Nothing
    Private dtInvData2 As DataTable = Nothing
    Private dtInvData3 As DataTable = Nothing
    Private dtIn2Data As DataTable = Nothing
    Private dtPrlData4 As DataTable = Nothing
    Private dtPrlData5 As DataTable = Nothing
    Private dtNsaData As DataTable = Nothing
    Private dtTotalPaxData As DataTable = Nothing
    Private dtCountTableData As DataTable = Nothing
    ''' <summary>
    ''' Typed dataset whose bdqg table receives the day rows and the adjustment rows. ShowCR binds
    ''' it to reportDoc as the data source after GetData has filled it.
    ''' </summary>
    Private reportData As ReportDataSet

    Private reportDoc As ReportDocument
    Private reportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Used to look up named text objects in reportDoc so header and total texts can be set. When
    ''' parameters are shown, it also replaces the viewer's toolbar buttons.
    ''' </summary>
    Private crController As ReportController

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Gives both pickers the app's date format and limits them to the span from
    ''' AppState.LastClosedDate to AppState.ReferenceDate. It then fills the desk user list for that
    ''' range.
    ''' </summary>
    Private Sub InitializeFieldControls()
        Try
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' MaxDate and MinDate are set before Value because a DateTimePicker throws when
                ' Value falls outside its range. Both pickers start on AppState.ReferenceDate, so
                ' the first report covers a single day.
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            ' Setting Value can already have raised ValueChanged and refilled the list. This
            ' explicit call fills the list with the final dates even when neither value changed.
            FillDeskUserList()
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "InitializeFieldControls; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboDeskUser with the users that the lookup query returns for the range in the pickers,
    ''' with AppState.ReferenceDate passed as a third date. It then preselects
    ''' AppState.ClientModuleId. It runs again whenever either picker changes, because the choices
    ''' depend on the range.
    ''' </summary>
    Private Sub FillDeskUserList()
        Dim qryStr As String = ""
        Dim queryParam As Dictionary(Of String, String) = Nothing
        Try
            queryParam = New Dictionary(Of String, String)

            qryStr = rm.asbq
            queryParam.Clear()
            queryParam.Add(rm.asdd, DateFormatting.FormatDate(dtpFromDate.Value, False, True, True))
            queryParam.Add(rm.asde, DateFormatting.FormatDate(dtpToDate.Value, False, True, True))
            queryParam.Add(rm.asdf, DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
            ' When AppState.aaig is False, the text from rm.asdo is appended to the query and the
            ' ClientModuleId parameter is added. The appended text and the extra parameter always
            ' go in together.
            If Not AppState.aaig Then
                qryStr &= rm.asdo

                queryParam.Add(rm.assx, AppState.ClientModuleId)
            End If
            DatabaseModule.BindLookupWithParameters(qryStr, cboDeskUser, queryParam, False, False)
            ' Preselects the current client module id, so the report that runs on opening is for
            ' that user. GetDatatable later passes this selection to every query.
            cboDeskUser.SelectedValue = AppState.ClientModuleId

        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "FillDeskUserList", sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "FillDeskUserList; ", ex.Message, "")
        Finally
            ' The dictionary is emptied and released whether the bind succeeded or failed.
            If queryParam IsNot Nothing Then
                queryParam.Clear()
                queryParam = Nothing
            End If
        End Try
    End Sub

#Region "CRYSTAL REPORTS"

    ''' <summary>
    ''' Builds the whole report: loads the .rpt file, writes the header texts, runs every query into
    ''' the form's tables, builds the rows and totals in GetData, then binds reportData and shows it
    ''' in the viewer. The order matters. Text objects can only be found after Load. GetData needs
    ''' every query done first, and it must run before SetDataSource so that the bound table already
    ''' holds this run's rows.
    ''' </summary>
    Private Sub ShowCR()
        Dim reportPath As String = ""

        Try
            ' The path is built by putting AppState.LicenseKey in front of a fixed relative path.
            ' Load runs on every Show, so the report file is read again each time.
            reportPath = AppState.LicenseKey & "Windows\Reports\SalesSummary\aay.rpt"
            reportDoc.Load(reportPath)

            SetCrText()

            QueryOVRData()
            QueryOCTData()
            QueryCustMCData()
            QueryCustMTData()
            QueryPRLData()
            QueryINVData()
            ' LoadTotalsTable fills dtIn2Data. GetData adds it into the same daily money sums as
            ' the dtPrl tables.
            LoadTotalsTable()
            QueryNSAData()
            QueryTotalPAXData()
            GetData()

            ' The viewer fills the form's client area with the group tree hidden.
            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(reportViewer)

            ' Bound only after GetData, so the document sees the rows built for the current range.
            reportDoc.SetDataSource(reportData)

            reportViewer.ReportSource = reportDoc

            ' Only when AppSettings.ShowParameters is on does the controller receive the report
            ' name, the from-date as report date, kind 1 and the document; it then swaps the
            ' viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With crController
                    .ReportName = rm.attk
                    .ReportDate = DateFormatting.FormatDate(dtpFromDate.Value, False, True, True)
                    .ReportKind = 1
                    .ReportDocument = reportDoc
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "ShowCR; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fixed header text objects from AppState, including a caption built from the chosen
    ''' user and range, e.g. "For &lt;user&gt; From &lt;from&gt; To &lt;to&gt;" with both dates in
    ''' AppState.dateFormat. The column caption follows the same flag test that GetData uses for
    ''' TRANS_NO and IVRT. AppState.aany and AppState.aaca together set "P / N", aaca alone sets
    ''' "O", and with aaca off neither object is touched.
    ''' </summary>
    Private Sub SetCrText()
        Try
            With crController
                .FindTextObject(f.a, reportDoc).Text = AppState.headerText1
                .FindTextObject(f.b, reportDoc).Text = AppState.CurrentUser
                .FindTextObject(f.c, reportDoc).Text = AppState.ContactInfo
                .FindTextObject(f.d, reportDoc).Text = AppState.CurrentModule
                .FindTextObject(f.e, reportDoc).Text = "For " & cboDeskUser.Text & " From " & Format(dtpFromDate.Value, AppState.dateFormat) & " To " & Format(dtpToDate.Value, AppState.dateFormat)
                .FindTextObject(f.f, reportDoc).Text = AppState.DisabledMessage
                If AppState.aany And AppState.aaca Then
                    .FindTextObject(f.g, reportDoc).Text = "P / N"
                ElseIf AppState.aaca Then
                    .FindTextObject(f.h, reportDoc).Text = "O"
                End If
                .FindTextObject(f.i, reportDoc).Text = AppState.MessageTokenOne
                ' Footer and date fields are handed to the controller together with the names of
                ' their report objects.
                .SetReportFooter(reportDoc, f.j)
                .SetReportDates(reportDoc, f.k, f.l)
            End With
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "SetCrText; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches two date-keyed count tables for the range and user. GetData reads
    ''' PRD_DaysOfTransaction from dtOvrData for the first half of TRANS_NO, and from dtOvrData2 for
    ''' the first half of IVRT. qryStr holds whichever query was set last, so the logged query text
    ''' is the one that was running.
    ''' </summary>
    Private Sub QueryOVRData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asbt
            dtOvrData = New DataTable
            ' Ends up Nothing when GetDatatable's query fails; GetData checks for that before
            ' reading it.
            dtOvrData = GetDatatable(qryStr)

            qryStr = rm.asbu
            dtOvrData2 = New DataTable
            dtOvrData2 = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryOVRData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryOVRData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the second half of each split column. dtOctData gives the TRANS_NO count
    ''' after the slash, and dtOctData2 gives the IVRT count after the slash. These are the only
    ''' counts shown when aaca is on without aany.
    ''' </summary>
    Private Sub QueryOCTData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asbv
            dtOctData = New DataTable
            dtOctData = GetDatatable(qryStr)

            qryStr = rm.asbw
            dtOctData2 = New DataTable
            dtOctData2 = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryOCTData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryOCTData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Date-keyed table whose PRD_DaysOfTransaction becomes the CUSTOMERS_MC value for each day and
    ''' is summed into totalCustMC.
    ''' </summary>
    Private Sub QueryCustMCData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asbx
            dtCustMCData = New DataTable
            dtCustMCData = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryCustMCData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryCustMCData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Date-keyed table whose PRD_DaysOfTransaction becomes CUSTOMERS_MT for each day and is summed
    ''' into totalCustMT.
    ''' </summary>
    Private Sub QueryCustMTData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.ascb
            dtCustMTData = New DataTable
            dtCustMTData = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryCustMTData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryCustMTData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the unkeyed line tables that GetData filters per day into the four money columns.
    ''' dtPrlData is always fetched, dtPrlData2 only with AppState.aaca, dtPrlData3 only with
    ''' AppState.aany, and dtPrlData4 and dtPrlData5 only with AppState.aaby. GetData reads each
    ''' optional table under the same flag, so these conditions and the ones in GetData must change
    ''' together.
    ''' </summary>
    Private Sub QueryPRLData()
        Dim qryStr As String = ""

        Try
            ' The numbers 1, 2, 3 and 6 are appended to the query text before it runs. hasDate
            ' False leaves the result without predefined columns or a key.
            qryStr = rm.asbx & 1 & "" & 2 & "" & 3 & "" & 6 & ""
            dtPrlData = New DataTable
            dtPrlData = GetDatatable(qryStr, False)

            If AppState.aaca Then
                qryStr = rm.ascd & 1 & "" & 2 & "" & 3 & "" & 6 & ""
                dtPrlData2 = New DataTable
                dtPrlData2 = GetDatatable(qryStr, False)
            End If

            If AppState.aany Then
                qryStr = rm.ascf & 1 & "" & 2 & "" & 3 & "" & 6 & ""
                dtPrlData3 = New DataTable
                dtPrlData3 = GetDatatable(qryStr, False)
            End If

            If AppState.aaby Then
                qryStr = rm.ascl & 1 & "" & 2 & "" & 3 & "" & 6 & ""
                dtPrlData4 = New DataTable
                dtPrlData4 = GetDatatable(qryStr, False)

                qryStr = rm.asck & 1 & "" & 2 & "" & 3 & "" & 6 & ""
                dtPrlData5 = New DataTable
                dtPrlData5 = GetDatatable(qryStr, False)
            End If
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryPRLData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryPRLData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches three unkeyed tables. GetData filters them per day into the I_DAY_RESTOCK amount and
    ''' into the flagged restock amount that is subtracted from totalRestock.
    ''' </summary>
    Private Sub QueryINVData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asbz
            dtInvData = New DataTable
            dtInvData = GetDatatable(qryStr, False)

            qryStr = rm.asca
            dtInvData2 = New DataTable
            dtInvData2 = GetDatatable(qryStr, False)

            qryStr = rm.asfb
            dtInvData3 = New DataTable
            dtInvData3 = GetDatatable(qryStr, False)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryINVData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryINVData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one query from rm.ase0 and rm.ase1, with the numbers 1, 2, 3 and 6 appended after
    ''' each part, and fetches it unkeyed into dtIn2Data. Its errors are logged under the name
    ''' QueryIN2Data.
    ''' </summary>
    Public Sub LoadTotalsTable()
        Dim qryStr As String = ""

        Try
            qryStr = rm.ase0 & 1 & "" & 2 & "" & 3 & "" & 6 & ""
            qryStr &= rm.ase1
            qryStr &= "" & 1 & "" & 2 & "" & 3 & "" & 6 & ""
            dtIn2Data = New DataTable
            dtIn2Data = GetDatatable(qryStr, False)

        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryIN2Data", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryIN2Data; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Date-keyed table whose AVG_NSA value becomes DAILY_NSA for each day and is summed into
    ''' totalNSA.
    ''' </summary>
    Private Sub QueryNSAData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asfc
            dtNsaData = New DataTable
            dtNsaData = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryNSAData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryNSAData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fetches two date-keyed tables, one holding Total_PAX and one holding Count_Table. GetData
    ''' divides the first by the second to show AVG_PER_TABLE.
    ''' </summary>
    Private Sub QueryTotalPAXData()
        Dim qryStr As String = ""

        Try
            qryStr = rm.asff
            dtTotalPaxData = New DataTable
            dtTotalPaxData = GetDatatable(qryStr)

            qryStr = rm.asfg
            dtCountTableData = New DataTable
            dtCountTableData = GetDatatable(qryStr)
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "QueryTotalPAXData", sqlEx.Message, qryStr)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "QueryTotalPAXData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Walks each calendar day from the from-date to the to-date, building one bdqg row per day
    ''' and, when needed, a second row of negated flagged amounts. Keyed tables are read with
    ''' Rows.Find on the formatted date, and unkeyed tables through their DefaultView filtered
    ''' around that date. Running counts and sums go into the report's total text objects after the
    ''' loop, so this must run after reportDoc.Load and after every Query method.
    ''' </summary>
    Private Sub GetData()
        Dim hasData As Boolean = False
        ' Per-day sums of the rows that pass the second, flag-checked filter in each view. They
        ' are shown negated in a separate row and subtracted from the grand totals.
        Dim sDollarD, sDollarDC, sDollarWF, sDollarWC As Double
        Dim dDollarO, dDollarO2 As Double
        sDollarD = 0 : sDollarDC = 0 : sDollarWF = 0 : dDollarO2 = 0 : sDollarWC = 0
        Dim drNR As DataRow = Nothing

        Dim iDayCountPT, iDayCountPC, iDayCountI As Integer
        Dim dDollarPT, dDollarPT2, dDollarPC, dDollarPC2 As Double
        Dim dAvgNSA, dDollarTP, dblAverage As Double
        Dim iCountCT As Integer

        ' Totals for the split columns, local to this call: totalQty and tempQty sum the two
        ' halves of TRANS_NO, and CountBRB and CountBRR sum the two halves of IVRT.
        Dim totalQty As Integer
        Dim tempQty As Integer

        Dim CountBRB As Integer
        Dim CountBRR As Integer

        Dim dtPdt, dtPrdt, dtIvrt, dtIvrt2, dtNsa, dtPax, dtTable As DataTable
        Dim dvPdt, dvPrdt, dvIvrt As DataView
        Dim rowIndex As Integer

        Dim reportDate, reportTo As Date
        Dim sDate As String = ""

        Try
            totalCustMC = 0
            totalCustMT = 0

            totalPT = 0
            totalPT2 = 0
            totalPC = 0
            totalPC2 = 0
            totalRestock = 0
            totalNSA = 0

            reportDate = dtpFromDate.Value
            reportTo = dtpToDate.Value

            ' Removes rows from any earlier run, so a repeated Show starts from an empty table.
            reportData.bdqg.Rows.Clear()

            ' Compares dates only, so the loop runs once per day including both ends; e.g. the 3rd
            ' to the 5th gives three passes. A from-date after the to-date gives none, and
            ' btnShow_Click already rejects that range.
            While reportDate.Date <= reportTo.Date

                ' sDate must equal the text held in the fetched date columns, because Find and the
                ' row filters compare against it. The predefined key column has no type given, so
                ' it holds strings.
                sDate = DateFormatting.FormatDate(reportDate.Date, False, True, True)
                Dim nRow As DataRow = reportData.bdqg.NewRow

                nRow("MASTER_DATE") = reportDate.Date

                If Not IsNothing(dtOvrData) Then
                    dtPdt = dtOvrData
                    ' Contains is checked before Find because Find returns Nothing for a missing
                    ' date, and reading Item from Nothing would throw. Val turns the stored text
                    ' into a number and gives 0 for text that does not start with one.
                    If dtPdt.Rows.Count > 0 And dtPdt.Rows.Contains(sDate) Then
                        iDayCountPT = Val(dtPdt.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountPT = 0
                    End If
                    dtPdt = Nothing
                End If

                If Not IsNothing(dtOctData) Then
                    dtPrdt = dtOctData
                    If dtPrdt.Rows.Count > 0 And dtPrdt.Rows.Contains(sDate) Then
                        iDayCountPC = Val(dtPrdt.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountPC = 0
                    End If
                    dtPrdt = Nothing
                End If

                ' Running sums for the grand TRANS_NO figures written after the loop.
                totalQty += iDayCountPT
                tempQty += iDayCountPC

                ' With both AppState.aany and AppState.aaca on, TRANS_NO shows both counts; e.g. 4
                ' and 7 give "4 / 7". With aaca alone it shows only the second count. With aaca
                ' off the column is left unset.
                If AppState.aany And AppState.aaca Then
                    nRow("TRANS_NO") = iDayCountPT & " / " & iDayCountPC
                ElseIf AppState.aaca Then
                    nRow("TRANS_NO") = iDayCountPC
                End If

                ' Reset before the second pair of lookups. Otherwise a Nothing dtOvrData2 or
                ' dtOctData2 would let IVRT repeat the TRANS_NO counts.
                iDayCountPT = 0
                iDayCountPC = 0

                If Not IsNothing(dtOvrData2) Then
                    dtIvrt = dtOvrData2
                    If dtIvrt.Rows.Count > 0 And dtIvrt.Rows.Contains(sDate) Then
                        iDayCountPT = Val(dtIvrt.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountPT = 0
                    End If
                    dtIvrt = Nothing
                End If


                If Not IsNothing(dtOctData2) Then
                    dtIvrt2 = dtOctData2
                    If dtIvrt2.Rows.Count > 0 And dtIvrt2.Rows.Contains(sDate) Then
                        iDayCountPC = Val(dtIvrt2.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountPC = 0
                    End If
                    dtIvrt2 = Nothing
                End If

                CountBRB += iDayCountPT
                CountBRR += iDayCountPC

                ' Same flag rules as TRANS_NO, applied to the IVRT pair.
                If AppState.aany And AppState.aaca Then
                    nRow("IVRT") = iDayCountPT & " / " & iDayCountPC
                ElseIf AppState.aaca Then
                    nRow("IVRT") = iDayCountPC
                End If

                If Not IsNothing(dtCustMCData) Then
                    dtNsa = dtCustMCData
                    If dtNsa.Rows.Count > 0 And dtNsa.Rows.Contains(sDate) Then
                        iDayCountI = Val(dtNsa.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountI = 0
                    End If
                    dtNsa = Nothing
                End If
                ' Cleared after use, so the CUSTOMERS_MT lookup below starts from 0.
                nRow("CUSTOMERS_MC") = iDayCountI
                totalCustMC += iDayCountI
                iDayCountI = 0

                If Not IsNothing(dtCustMTData) Then
                    dtNsa = dtCustMTData
                    If dtNsa.Rows.Count > 0 And dtNsa.Rows.Contains(sDate) Then
                        iDayCountI = Val(dtNsa.Rows.Find(sDate).Item("PRD_DaysOfTransaction"))
                        hasData = True
                    Else
                        iDayCountI = 0
                    End If
                    dtNsa = Nothing
                End If
                nRow("CUSTOMERS_MT") = iDayCountI
                totalCustMT += iDayCountI

                ' The DefaultView is shared across days, so each filter replaces the previous one
                ' and is cleared at the end. Rows from the first filter add into all four daily
                ' money sums. Rows from the second filter count only where the column named by
                ' rm.asib is True, and they add into the four flagged sums instead.
                dvPdt = dtPrlData.DefaultView
                With dvPdt
                    .Sort = rm.asdh
                    .RowFilter = (rm.asdp & sDate & rm.assu)
                    If .Count > 0 Then
                        For rowIndex = 0 To .Count - 1
                            ' Val turns each cell into a number, so non-numeric text adds 0.
                            dDollarPT += Val(dvPdt.Item(rowIndex).Item(rm.asig))
                            dDollarPT2 += Val(dvPdt.Item(rowIndex).Item(rm.asij))
                            dDollarPC += Val(dvPdt.Item(rowIndex).Item(rm.asim))
                            dDollarPC2 += Val(dvPdt.Item(rowIndex).Item(rm.asio))
                        Next

                        hasData = True
                    End If
                    ' Cleared before the next filter is set, so only one filter applies to the
                    ' view at a time.
                    .RowFilter = ""

                    'Package
                    .RowFilter = (rm.ascx & sDate & rm.asda)
                    If .Count > 0 Then
                        For rowIndex = 0 To .Count - 1
                            ' The cell value itself is the If condition, so it must convert to
                            ' Boolean.
                            If dvPdt.Item(rowIndex).Item(rm.asib) Then
                                sDollarD += Val(dvPdt.Item(rowIndex).Item(rm.asii))
                                sDollarDC += Val(dvPdt.Item(rowIndex).Item(rm.asil))
                                sDollarWF += Val(dvPdt.Item(rowIndex).Item(rm.asin))
                                sDollarWC += Val(dvPdt.Item(rowIndex).Item(rm.asip))
                            End If
                        Next
                    End If
                End With
                dvPdt.RowFilter = ""
                dvPdt = Nothing

                ' Each optional table is read only under the flag that made QueryPRLData fill it.
                ' It adds into the same four daily sums and four flagged sums through its own
                ' columns, so a day's money columns combine every enabled source.
                If AppState.aaca Then
                    dvPrdt = dtPrlData2.DefaultView
                    With dvPrdt
                        .Sort = rm.asdi
                        .RowFilter = (rm.asdq & sDate & rm.asdz)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarPT += Val(dvPrdt.Item(rowIndex).Item(rm.asir))
                                dDollarPT2 += Val(dvPrdt.Item(rowIndex).Item(rm.asiv))
                                dDollarPC += Val(dvPrdt.Item(rowIndex).Item(rm.asiz))
                                dDollarPC2 += Val(dvPrdt.Item(rowIndex).Item(rm.asjd))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""

                        .RowFilter = (rm.ascy & sDate & rm.asdb)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvPrdt.Item(rowIndex).Item(rm.asie) Then
                                    sDollarD += Val(dvPrdt.Item(rowIndex).Item(rm.asij))
                                    sDollarDC += Val(dvPrdt.Item(rowIndex).Item(rm.asin))
                                    sDollarWF += Val(dvPrdt.Item(rowIndex).Item(rm.asir))
                                    sDollarWC += Val(dvPrdt.Item(rowIndex).Item(rm.asiv))
                                End If
                            Next
                        End If
                    End With
                    dvPrdt.RowFilter = ""
                    dvPrdt = Nothing
                End If

                If AppState.aany Then
                    dvIvrt = dtPrlData3.DefaultView
                    With dvIvrt
                        .Sort = rm.asdj
                        .RowFilter = (rm.asds & sDate & rm.asec)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarPT += Val(dvIvrt.Item(rowIndex).Item(rm.asiw))
                                dDollarPT2 += Val(dvIvrt.Item(rowIndex).Item(rm.asiz))
                                dDollarPC += Val(dvIvrt.Item(rowIndex).Item(rm.asjc))
                                dDollarPC2 += Val(dvIvrt.Item(rowIndex).Item(rm.asjf))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""

                        .RowFilter = (rm.asea & sDate & rm.asef)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asel) Then
                                    sDollarD += Val(dvIvrt.Item(rowIndex).Item(rm.asio))
                                    sDollarDC += Val(dvIvrt.Item(rowIndex).Item(rm.asir))
                                    sDollarWF += Val(dvIvrt.Item(rowIndex).Item(rm.asiu))
                                    sDollarWC += Val(dvIvrt.Item(rowIndex).Item(rm.asix))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                ' aaby brings two tables, dtPrlData4 and dtPrlData5, read one after the other
                ' through the same view variable.
                If AppState.aaby Then
                    dvIvrt = dtPrlData4.DefaultView
                    With dvIvrt
                        .Sort = rm.asdk
                        .RowFilter = (rm.asdw & sDate & rm.ased)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarPT += Val(dvIvrt.Item(rowIndex).Item(rm.asja))
                                dDollarPT2 += Val(dvIvrt.Item(rowIndex).Item(rm.asje))
                                dDollarPC += Val(dvIvrt.Item(rowIndex).Item(rm.asjj))
                                dDollarPC2 += Val(dvIvrt.Item(rowIndex).Item(rm.asjn))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""

                        .RowFilter = (rm.asee & sDate & rm.aseh)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asen) Then
                                    sDollarD += Val(dvIvrt.Item(rowIndex).Item(rm.asiu))
                                    sDollarDC += Val(dvIvrt.Item(rowIndex).Item(rm.asix))
                                    sDollarWF += Val(dvIvrt.Item(rowIndex).Item(rm.asiy))
                                    sDollarWC += Val(dvIvrt.Item(rowIndex).Item(rm.asjb))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                    dvIvrt = dtPrlData5.DefaultView
                    With dvIvrt
                        .Sort = rm.asdl
                        .RowFilter = (rm.asdx & sDate & rm.asee)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarPT += Val(dvIvrt.Item(rowIndex).Item(rm.asjk))
                                dDollarPT2 += Val(dvIvrt.Item(rowIndex).Item(rm.asjo))
                                dDollarPC += Val(dvIvrt.Item(rowIndex).Item(rm.asjs))
                                dDollarPC2 += Val(dvIvrt.Item(rowIndex).Item(rm.asjw))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""

                        .RowFilter = (rm.asef & sDate & rm.aseh)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asjy) Then
                                    sDollarD += Val(dvIvrt.Item(rowIndex).Item(rm.asjg))
                                    sDollarDC += Val(dvIvrt.Item(rowIndex).Item(rm.asjk))
                                    sDollarWF += Val(dvIvrt.Item(rowIndex).Item(rm.asjo))
                                    sDollarWC += Val(dvIvrt.Item(rowIndex).Item(rm.asjs))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                ' dtIn2Data from LoadTotalsTable feeds the same eight sums, and is read only when
                ' its query returned a table.
                If Not IsNothing(dtIn2Data) Then
                    dvIvrt = dtIn2Data.DefaultView
                    With dvIvrt
                        .Sort = rm.asdm
                        .RowFilter = (rm.asds & sDate & rm.asde)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarPT += Val(dvIvrt.Item(rowIndex).Item(rm.asif))
                                dDollarPT2 += Val(dvIvrt.Item(rowIndex).Item(rm.asii))
                                dDollarPC += Val(dvIvrt.Item(rowIndex).Item(rm.asil))
                                dDollarPC2 += Val(dvIvrt.Item(rowIndex).Item(rm.asio))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""

                        .RowFilter = (rm.asdx & sDate & rm.asdz)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asir) Then
                                    sDollarD += Val(dvIvrt.Item(rowIndex).Item(rm.asix))
                                    sDollarDC += Val(dvIvrt.Item(rowIndex).Item(rm.asiz))
                                    sDollarWF += Val(dvIvrt.Item(rowIndex).Item(rm.asiz))
                                    sDollarWC += Val(dvIvrt.Item(rowIndex).Item(rm.asja))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                ' The day row shows the gross sums in AppState.AmountFormat, while the grand
                ' totals take away the flagged part. Example: dDollarPT 500 with sDollarD 50 shows
                ' 500 here and -50 in the adjustment row, and adds 450 to totalPT.
                nRow("PT_DOLLAR") = Format(dDollarPT, AppState.AmountFormat)
                nRow("PT_DOLLAR2") = Format(dDollarPT2, AppState.AmountFormat)
                nRow("PC_DOLLAR") = Format(dDollarPC, AppState.AmountFormat)
                nRow("PC_DOLLAR2") = Format(dDollarPC2, AppState.AmountFormat)

                totalPT = totalPT + dDollarPT - sDollarD
                totalPT2 = totalPT2 + dDollarPT2 - sDollarDC
                totalPC = totalPC + dDollarPC - sDollarWF
                totalPC2 = totalPC2 + dDollarPC2 - sDollarWC

                ' Restock: the first filter of each inventory table adds into dDollarO, shown as
                ' I_DAY_RESTOCK. The second filter adds rows whose flag column is True into
                ' dDollarO2.
                If Not IsNothing(dtInvData) Then
                    dvIvrt = dtInvData.DefaultView
                    With dvIvrt
                        .Sort = rm.ascg
                        .RowFilter = (rm.asax & sDate & rm.asay)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarO += Val(dvIvrt.Item(rowIndex).Item(rm.asba))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""
                        .RowFilter = (rm.asbb & sDate & rm.asbc)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asbe) Then
                                    dDollarO2 += Val(dvIvrt.Item(rowIndex).Item(rm.asbf))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                If Not IsNothing(dtInvData2) Then
                    dvIvrt = dtInvData2.DefaultView
                    With dvIvrt
                        .Sort = rm.asch
                        .RowFilter = (rm.asax & sDate & rm.asay)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarO += Val(dvIvrt.Item(rowIndex).Item(rm.asbg))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""
                        .RowFilter = (rm.asbb & sDate & rm.asbc)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asbh) Then
                                    dDollarO2 += Val(dvIvrt.Item(rowIndex).Item(rm.asbi))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                If Not IsNothing(dtInvData3) Then
                    dvIvrt = dtInvData3.DefaultView
                    With dvIvrt
                        .Sort = rm.asci
                        .RowFilter = (rm.asax & sDate & rm.asay)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                dDollarO += Val(dvIvrt.Item(rowIndex).Item(rm.asbi))
                            Next
                            hasData = True
                        End If
                        .RowFilter = ""
                        .RowFilter = (rm.asbb & sDate & rm.asbc)
                        If .Count > 0 Then
                            For rowIndex = 0 To .Count - 1
                                If dvIvrt.Item(rowIndex).Item(rm.asbj) Then
                                    dDollarO2 += Val(dvIvrt.Item(rowIndex).Item(rm.asbk))
                                End If
                            Next
                        End If
                    End With
                    dvIvrt.RowFilter = ""
                    dvIvrt = Nothing
                End If

                nRow("I_DAY_RESTOCK") = Format(dDollarO, AppState.AmountFormat)

                ' Net restock for the day goes into the total; e.g. 300 restocked with 20 flagged
                ' adds 280.
                totalRestock = totalRestock + dDollarO - dDollarO2

                If Not IsNothing(dtNsaData) Then
                    dtNsa = dtNsaData
                    If dtNsa.Rows.Count > 0 And dtNsa.Rows.Contains(sDate) Then
                        dAvgNSA = Val(dtNsa.Rows.Find(sDate).Item("AVG_NSA"))
                        hasData = True
                    Else
                        dAvgNSA = 0
                    End If
                    dtNsa = Nothing
                End If

                ' totalNSA is the plain sum of the daily averages across the range, not an average
                ' of them.
                nRow("DAILY_NSA") = Format(dAvgNSA, AppState.AmountFormat)
                totalNSA += dAvgNSA

                ' These two lookups do not set hasData themselves. They count toward hasData only
                ' when both values are positive below.
                If Not IsNothing(dtTotalPaxData) Then
                    dtPax = dtTotalPaxData
                    If dtPax.Rows.Count > 0 And dtPax.Rows.Contains(sDate) Then
                        dDollarTP = Val(dtPax.Rows.Find(sDate).Item("Total_PAX"))
                    Else
                        dDollarTP = 0
                    End If
                    dtPax = Nothing
                End If

                If Not IsNothing(dtCountTableData) Then
                    dtTable = dtCountTableData
                    If dtTable.Rows.Count > 0 And dtTable.Rows.Contains(sDate) Then
                        iCountCT = Val(dtTable.Rows.Find(sDate).Item("Count_Table"))
                    Else
                        iCountCT = 0
                    End If
                    dtTable = Nothing
                End If

                ' Guards the division: only positive pax and table counts give an average, e.g.
                ' 120 pax over 8 tables gives 15. Any other case shows 0.
                If dDollarTP > 0 And iCountCT > 0 Then
                    hasData = True
                    dblAverage = dDollarTP / iCountCT
                Else
                    dblAverage = 0
                End If
                nRow("AVG_PER_TABLE") = Format(dblAverage, AppState.AmountFormat)

                ' The main row is added only if some source had data for this day, so days with
                ' nothing are left out of the report.
                If hasData Then
                    reportData.bdqg.Rows.Add(nRow)
                End If

                ' Added whenever any flagged sum is non-zero, even when the main row was skipped.
                ' It carries only the date and the five negated amounts, so the report lists gross
                ' and flagged figures on separate lines.
                If sDollarD <> 0 Or sDollarDC <> 0 Or sDollarWF <> 0 Or sDollarWC <> 0 Or dDollarO2 <> 0 Then
                    drNR = reportData.bdqg.NewRow
                    drNR("MASTER_DATE") = reportDate.Date
                    drNR("PT_DOLLAR") = Format(sDollarD * -1, AppState.AmountFormat)
                    drNR("PT_DOLLAR2") = Format(sDollarDC * -1, AppState.AmountFormat)
                    drNR("PC_DOLLAR") = Format(sDollarWF * -1, AppState.AmountFormat)
                    drNR("PC_DOLLAR2") = Format(sDollarWC * -1, AppState.AmountFormat)
                    drNR("I_DAY_RESTOCK") = Format(dDollarO2 * -1, AppState.AmountFormat)
                    reportData.bdqg.Rows.Add(drNR)
                End If

                ' Money sums and hasData are reset before the next day. The counts and the NSA,
                ' pax and table values are not reset here, because each lookup assigns them afresh
                ' whenever its table exists.
                dDollarPC = 0
                dDollarPT = 0
                dDollarPT2 = 0
                dDollarPC2 = 0
                dDollarO = 0
                dblAverage = 0
                sDollarWF = 0
                sDollarD = 0
                sDollarDC = 0
                sDollarWC = 0
                dDollarO2 = 0
                hasData = False
                reportDate = reportDate.AddDays(1)

            End While

            ' Grand counts follow the same flag rules as the per-day split columns. With aaca off,
            ' those four text objects keep whatever the report file holds.
            If AppState.aany And AppState.aaca Then
                With crController
                    .FindTextObject(h.eb, reportDoc).Text = totalQty & " / " & tempQty
                    .FindTextObject(h.ed, reportDoc).Text = CountBRB & " / " & CountBRR
                End With
            ElseIf AppState.aaca Then
                With crController
                    .FindTextObject(h.ea, reportDoc).Text = tempQty
                    .FindTextObject(h.ec, reportDoc).Text = CountBRR
                End With
            End If

            ' These totals are always written; the money totals are net of the flagged amounts.
            With crController
                .FindTextObject(h.ee, reportDoc).Text = totalCustMC
                .FindTextObject(h.ef, reportDoc).Text = totalCustMT
                .FindTextObject(h.eg, reportDoc).Text = Format(totalPT, AppState.AmountFormat)
                .FindTextObject(h.eh, reportDoc).Text = Format(totalPT2, AppState.AmountFormat)
                .FindTextObject(h.ei, reportDoc).Text = Format(totalRestock, AppState.AmountFormat)
                .FindTextObject(h.ej, reportDoc).Text = Format(totalPC, AppState.AmountFormat)
                .FindTextObject(h.ek, reportDoc).Text = Format(totalPC2, AppState.AmountFormat)
                .FindTextObject(h.el, reportDoc).Text = Format(totalNSA, AppState.AmountFormat)
            End With

        Catch ex As Exception
            ' Any exception ends the loop and skips the totals. Rows already added stay in bdqg
            ' and are still bound by ShowCR.
            AppState.HandleError(errorPrefix & "GetData; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one query for the current range and user and returns its rows. With hasDate True the
    ''' table gets three predefined columns and a primary key on rl.acyr, so rows can be looked up by
    ''' date.
    ''' </summary>
    Private Function GetDatatable(ByVal strSQL As String, Optional ByVal hasDate As Boolean = True) As DataTable
        Dim sdaData As SqlDataAdapter = Nothing
        Dim dtData As DataTable

        Try
            dtData = New DataTable
            ' Predefining the columns lets Fill place the date text in a String key column.
            ' Because a primary key is set, Fill merges rows that repeat a date into one row
            ' instead of adding them twice.
            If hasDate Then
                dtData.Columns.Add(New System.Data.DataColumn(rl.acyn))
                dtData.Columns.Add(New System.Data.DataColumn(rl.acyp))
                dtData.Columns.Add(New System.Data.DataColumn(rl.acyr))
                Dim pkColumn(0) As DataColumn
                pkColumn(0) = dtData.Columns(rl.acyr)
                dtData.PrimaryKey = pkColumn
            End If

            ' Every query gets the same three parameters from the current controls: the from-date
            ' and to-date in the app's date text form, and the selected desk user as a number
            ' through Val.
            sdaData = New SqlDataAdapter(strSQL, AppState.DbConnection)
            With sdaData.SelectCommand.Parameters
                .Clear()
                .AddWithValue(rm.attm, DateFormatting.FormatDate(dtpFromDate.Value, False, True, True))
                .AddWithValue(rm.attn, DateFormatting.FormatDate(dtpToDate.Value, False, True, True))
                .AddWithValue(rm.atto, Val(cboDeskUser.SelectedValue))
            End With
            sdaData.Fill(dtData)
            sdaData.Dispose()

            Return dtData
        Catch sqlEx As SqlException
            AppState.HandleError(errorPrefix & "GetDatatable", sqlEx.Message, strSQL)
            Return Nothing
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "GetDatatable; ", ex.Message, "")
            Return Nothing
        Finally
            If sdaData IsNot Nothing Then
                sdaData = Nothing
            End If
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Drops the references to all fetched tables and report objects when the form closes.
    ''' reportDoc is closed and disposed first because it holds the loaded report.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            If dtNsaData IsNot Nothing Then
                dtNsaData = Nothing
            End If

            If dtTotalPaxData IsNot Nothing Then
                dtTotalPaxData = Nothing
            End If

            If dtCountTableData IsNot Nothing Then
                dtCountTableData = Nothing
            End If

            If dtOvrData IsNot Nothing Then
                dtOvrData = Nothing
            End If

            If dtOctData IsNot Nothing Then
                dtOctData = Nothing
            End If

            If dtOvrData2 IsNot Nothing Then
                dtOvrData2 = Nothing
            End If

            If dtOctData2 IsNot Nothing Then
                dtOctData2 = Nothing
            End If

            If dtCustMCData IsNot Nothing Then
                dtCustMCData = Nothing
            End If

            If dtCustMTData IsNot Nothing Then
                dtCustMTData = Nothing
            End If

            If dtPrlData IsNot Nothing Then
                dtPrlData = Nothing
            End If

            If dtPrlData2 IsNot Nothing Then
                dtPrlData2 = Nothing
            End If

            If dtPrlData3 IsNot Nothing Then
                dtPrlData3 = Nothing
            End If

            If dtInvData IsNot Nothing Then
                dtInvData = Nothing
            End If

            If dtInvData2 IsNot Nothing Then
                dtInvData2 = Nothing
            End If

            If dtInvData3 IsNot Nothing Then
                dtInvData3 = Nothing
            End If

            If dtIn2Data IsNot Nothing Then
                dtIn2Data = Nothing
            End If

            If dtPrlData4 IsNot Nothing Then
                dtPrlData4 = Nothing
            End If

            If dtPrlData5 IsNot Nothing Then
                dtPrlData5 = Nothing
            End If

            crController = Nothing
            reportData = Nothing
            If reportDoc IsNot Nothing Then
                reportDoc.Close()
                reportDoc.Dispose()
            End If
            reportDoc = Nothing
            reportViewer = Nothing
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "Form_FormClosed; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The pickers and user list are set up before the report objects exist,
    ''' and those objects must exist before btnShow_Click. ShowCR and GetData use reportData,
    ''' reportDoc, reportViewer and crController without creating them.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The icon is taken from TapeChartForm.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = rm.atkc

            InitializeFieldControls()

            reportData = New ReportDataSet
            reportDoc = New ReportDocument
            reportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
            crController = New ReportController

            ' Runs the report once on opening, for the single default day that both pickers start
            ' on.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "Form_Load; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a range whose from-date is later than its to-date, showing the message from rm.attp.
    ''' Any other range rebuilds the whole report through ShowCR.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show(rm.attp, AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            End If

            ShowCR()
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "btnShow_Click; ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Changing either date only refreshes the desk user list, whose query depends on the range.
    ''' The report itself is rebuilt only by Show.
    ''' </summary>
    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Try
            FillDeskUserList()
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "dtpFromDate_ValueChanged; ", ex.Message, "")
        End Try
    End Sub

    Private Sub dtpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToDate.ValueChanged
        Try
            FillDeskUserList()
        Catch ex As Exception
            AppState.HandleError(errorPrefix & "dtpToDate_ValueChanged; ", ex.Message, "")
        End Try
    End Sub

End Class
