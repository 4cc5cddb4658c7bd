' Builds a monthly report in a Crystal Reports viewer hosted on this form, from a month (or all
' months), a year and an optional charge code. btnShow_Click loads a fresh report file, queries
' the database, groups the returned rows into detail, per-group summary and grand-total tables of
' a typed dataset, and binds that dataset to the report. The load handler fills the combo boxes,
' adds the viewer, fills the charge list and runs the report once before it sets mIsLoaded. Until
' that flag is set, the month and year change handlers do nothing. On close the report document is
' closed and disposed and the fields are released.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class MonthlyReportForm6

#Region "Variables & Declarations"

	Private mstrFormName As String = My.Resources.General.TagCodeAnalysis
	Private mReportDataSet As MonthlyOtherChargesDataSet
	''' <summary>
	''' Holds the currently shown report; btnShow_Click replaces it on every run and FormClosed
	''' releases the last one.
	''' </summary>
	Private mreportDocument As ReportDocument
	Private mdbMaintenance As ComboBoxFiller
	''' <summary>
	''' Created with the form and added to Controls during load; its ReportSource is swapped on
	''' every run.
	''' </summary>
	Private mCrystalViewer As CrystalReportViewer = New CrystalReportViewer
	''' <summary>
	''' Stays false until load has filled the combos and shown the first report, which keeps the
	''' selection-change handlers inert while load sets up the combos.
	''' </summary>
	Private mIsLoaded As Boolean
	Private mSettings As ReportController

#End Region

#Region "Form Events"

	Private Sub frmSpecialistNoteAnalysis_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		mReportDataSet = Nothing
		' The document is created only in btnShow_Click, so it is Nothing if load failed before
		' the first run.
		If mreportDocument IsNot Nothing Then
			mreportDocument.Close()
			mreportDocument.Dispose()
		End If
		mreportDocument = Nothing
		mCrystalViewer = Nothing
		mSettings = Nothing
		mdbMaintenance = Nothing
	End Sub

	Private Sub frmChargeCodeAnalysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Icon = My.Forms.TapeChartForm.Icon
		Me.AllowFormChrome = AppState.allowFormChrome
		mIsLoaded = False
		mdbMaintenance = New ComboBoxFiller
		mSettings = New ReportController

		Dim iCycle As Integer

		Try
			' "All" takes index 0, so indices 1 to 12 equal month numbers; btnShow_Click passes
			' SelectedIndex straight through as @Month.
			cboMonth.Items.Add(My.Resources.Controls.lblAll)
			For iCycle = 1 To 12
				cboMonth.Items.Add(MonthName(iCycle))
			Next
			' Month returns 1 to 12, so load preselects the reference date's month rather than
			' "All"; the change event this raises returns early because mIsLoaded is still false.
			cboMonth.SelectedIndex = Month(AppState.ReferenceDate)
			mdbMaintenance.FillComboBox(cboYear)
			If cboYear.Items.Count > 0 Then
				cboYear.SelectedItem = AppState.WorkingYear
			End If

			mdbMaintenance = Nothing

			mReportDataSet = New MonthlyOtherChargesDataSet

			With mCrystalViewer
				.Dock = DockStyle.Fill
				.DisplayGroupTree = False
			End With
			Me.Controls.Add(mCrystalViewer)
			' Runs after both combos are set because it reads the month index and year text as
			' lookup parameters.
			PopulateCharges()
			' mIsLoaded is set only after the first run succeeds, so an exception here leaves the
			' month and year handlers disabled.
			btnShow_Click(sender, e)
			mIsLoaded = True
		Catch ex As Exception
			AppState.HandleError(mstrFormName & My.Resources.Messages.ErrorLoading, ex.Message, "")
		End Try

	End Sub

	Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
		Dim counter As Integer
		Dim intChargeCodeID As String = ""
		Dim strChargeCode As String = ""

		Dim mReportPath As String = AppState.LicenseKey & "Reports\ChargeCodeAnalysis.rpt"
		' The viewer is detached before the old document is closed, so it never points at a
		' disposed report.
		If mreportDocument IsNot Nothing Then
			mCrystalViewer.ReportSource = Nothing
			mreportDocument.Close()
			mreportDocument.Dispose()
		End If
		mreportDocument = New ReportDocument
		' The load and the year conversion below run outside the Try, so their failures go to the
		' caller; when the form's load handler is the caller, its Catch reports them.
		mreportDocument.Load(mReportPath)

		Dim intMonth As Integer = cboMonth.SelectedIndex
		Dim intYear As Integer = CInt(cboYear.SelectedItem)

		Try
			'Set Custom Report Fields (Set In Report Designer)
			With mSettings
				.FindTextObject(My.Resources.Reports.TextField1, mreportDocument).Text = AppState.headerText1
				.FindTextObject(My.Resources.Reports.TextField2, mreportDocument).Text = AppState.CurrentUser
				.FindTextObject(My.Resources.Reports.TextField3, mreportDocument).Text = AppState.ContactInfo
				.FindTextObject(My.Resources.Reports.TextField4, mreportDocument).Text = AppState.CurrentModule
				' The heading repeats the combo text, so it reads "All" followed by the year when
				' index 0 is chosen.
				.FindTextObject(My.Resources.Reports.TextField5, mreportDocument).Text = cboMonth.Text & ", " & CStr(intYear)
				.FindTextObject(My.Resources.Reports.TextField6, mreportDocument).Text = AppState.AppName
				.FindTextObject(My.Resources.Reports.TextField7, mreportDocument).Text = AppState.DisabledMessage
				.SetReportFooter(mreportDocument, "ATTRIBUTE3")
				.SetReportDates(mreportDocument, "DateRangeHeader", "")
			End With

			ChangeCustomReportFonts()

			Dim strSQL As String

			' Index 0 of the charge list means no code was chosen; from index 1 upward the query
			' joins the charge tables, otherwise it reads TP05 alone.
			If cboOtherCharge.SelectedIndex > 0 Then
				strSQL = "SELECT AdvCharge.ID AS AdvChargeID, AdvCodes.AdvModifer, AdvCodes.Description "
				strSQL += "FROM (CLNT INNER JOIN (USR INNER JOIN ((TP05 INNER JOIN AdvCharge ON TP05.TP05_CODE = AdvCharge.ADVCODE) "
				strSQL += "INNER JOIN SPNOTES ON AdvCharge.SPNRECID = SPNOTES.SPN_RECID) ON USR.USR_CODE = SPNOTES.SPN_CLCKEY) "
				strSQL += "ON CLNT.CLNT_RECID = SPNOTES.SPN_CLNTPROG) "
				strSQL += "INNER JOIN AdvCodes ON AdvCharge.AdvCodesID = AdvCodes.ID "
			Else
				strSQL = "SELECT TP05.TP05_Timecode AS AdvChargeID, "
				strSQL += "TP05.TP05_CODE AS AdvModifer, "
				strSQL += "TP05.TP05_DESCR AS [Description] "
				strSQL += "FROM "
				strSQL += "(TP05) "
			End If

			' Both branches share this filter: the year always applies, @Month = 0 lets every
			' month of that year through, and only time codes with UseTimeCode = 1 are kept.
			strSQL += "WHERE (((Year(SPNOTES.SPN_CONTACT_START))=@Year) AND (@Month=0 OR Month(SPNOTES.SPN_CONTACT_START)=@Month) AND TP05.UseTimeCode=1)"

			'Instantiate Our Table For Proof Listing
			Dim ds As New DataSet
			' The adapter lives on shared AppState, so each run replaces whatever adapter was
			' there before.
			AppState.SqlAdapter = New SqlDataAdapter
			AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)

			'Create parameters for date range.
			Dim prams As SqlParameterCollection = AppState.SqlAdapter.SelectCommand.Parameters

			prams.Clear()
			If cboOtherCharge.SelectedIndex > 0 Then
				' @PID is added only when a charge code is chosen.
				prams.AddWithValue("@PID", cboOtherCharge.SelectedValue)
			End If

			prams.AddWithValue("@Month", intMonth)
			prams.AddWithValue("@Year", intYear)
			prams = Nothing

			'Fill Dataset
			AppState.SqlAdapter.Fill(ds)

			'Clear Out Table Before Putting Current Data In
			mReportDataSet.DataTables("tmpChargeCodeAnalysisDetail").Rows.Clear()
			mReportDataSet.DataTables("tmpChargeCodeAnalysisTotal").Rows.Clear()
			Dim SummaryTable As DataRow
			SummaryTable = mReportDataSet.DataTables("tmpChargeCodeAnalysisSummary").NewRow

			Dim FirstRow As Boolean
			Dim CurrentRow As DataRow

			' These hold the running counts of the current group; the Total variables gather the
			' closed groups for the grand total.
			Dim ProgramCount As Double = 0
			Dim RoundedCount As Double = 0
			Dim BilledCount As Double = 0

			Dim TotalProgramCount As Double = 0
			Dim TotalRoundedCount As Double = 0
			Dim TotalBilledCount As Double = 0

			'Create summary table
			For counter = 0 To ds.Tables(0).Rows.Count - 1
				' Every source row yields exactly one detail row, whichever branch it takes.
				SummaryTable = mReportDataSet.DataTables("tmpChargeCodeAnalysisDetail").NewRow
				CurrentRow = ds.Tables(0).Rows(counter)

				'Insert information for each provider that meets the criteria.
				If CurrentRow("AdvChargeID") = Val(intChargeCodeID) Then
					' Within the same group, the description is written only when it differs from
					' the last one seen.
					If CurrentRow("Description") <> strChargeCode Then
						strChargeCode = CStr(CurrentRow("Description"))
						SummaryTable(0) = strChargeCode
					End If
				Else

					' FirstRow is false until the first group starts, so no summary is written
					' before it. After that, each change of AdvChargeID closes the previous group:
					' for IDs 5, 5, 7, the row with 7 writes one summary row holding the sums of
					' the two rows with ID 5. Rows with the same ID form one group only when they
					' arrive next to each other.
					If FirstRow Then
						'Summary Total
						SummaryTable(0) = My.Resources.Controls.lblTotal
						SummaryTable(1) = ProgramCount
						SummaryTable(2) = RoundedCount
						SummaryTable(3) = BilledCount
						mReportDataSet.DataTables("tmpChargeCodeAnalysisSummary").Rows.Add(SummaryTable)

						'Total of All Totals
						TotalProgramCount += ProgramCount
						TotalRoundedCount += RoundedCount
						TotalBilledCount += BilledCount

						'Reset Counters
						ProgramCount = 0
						RoundedCount = 0
						BilledCount = 0

						'Add New Row, Because Of New Group
						SummaryTable = mReportDataSet.DataTables("tmpChargeCodeAnalysisSummary").NewRow
					End If

					FirstRow = True

					'Set Summary Header
					If CurrentRow("AdvChargeID") <> Val(intChargeCodeID) Then
						SummaryTable(0) = CurrentRow("AdvModifer")
					End If

					'Set Page Header
					intChargeCodeID = CStr(CurrentRow("AdvChargeID"))
					' The group key is kept as a string and compared through Val on later rows.
					strChargeCode = CStr(CurrentRow("Description"))
					SummaryTable(0) = strChargeCode

				End If

				SummaryTable(4) = CurrentRow("AgencyName")
				SummaryTable(5) = CurrentRow("FirstName")
				SummaryTable(6) = CurrentRow("MiddleInitial")
				SummaryTable(7) = CurrentRow("LastName")

				mReportDataSet.DataTables("tmpChargeCodeAnalysisDetail").Rows.Add(SummaryTable)

				' The counts are added after the row is stored, so they go to the group the row
				' was just assigned to.
				ProgramCount += CurrentRow("ProgramCount")
				RoundedCount += CurrentRow("RoundedCount")
				BilledCount += CurrentRow("BilledCount")
			Next

			'Summary Total
			SummaryTable = mReportDataSet.DataTables("tmpChargeCodeAnalysisSummary").NewRow
			' Closes the last group after the loop; with no rows returned, it still writes one
			' summary row of zeros, and the grand total is zero as well.
			SummaryTable(0) = My.Resources.Controls.lblTotal
			SummaryTable(1) = ProgramCount
			SummaryTable(2) = RoundedCount
			SummaryTable(3) = BilledCount
			mReportDataSet.DataTables("tmpChargeCodeAnalysisSummary").Rows.Add(SummaryTable)

			'Total of All Summary Totals
			TotalProgramCount += ProgramCount
			TotalRoundedCount += RoundedCount
			TotalBilledCount += BilledCount

			'Grand Total
			Dim TotalRow As DataRow = mReportDataSet.DataTables("tmpChargeCodeAnalysisTotal").NewRow
			' The grand total is the sum of every summary row written in this run.
			TotalRow("ProgramCount") = TotalProgramCount
			TotalRow("RoundedCount") = TotalRoundedCount
			TotalRow("BilledCount") = TotalBilledCount
			mReportDataSet.DataTables("tmpChargeCodeAnalysisTotal").Rows.Add(TotalRow)
			TotalRow = Nothing

			'Dispose Tables
			SummaryTable = Nothing

			'Set Source & Export Report
			mreportDocument.SetDataSource(mReportDataSet)
			' The data source is set before the viewer receives the document, so the first render
			' shows this run's data.
			mCrystalViewer.ReportSource = mreportDocument

			' Custom toolbar buttons and report metadata are set only when the ShowParameters
			' setting is on.
			If AppSettings.ShowParameters = True Then
				With mSettings
					.ReportName = My.Resources.Reports.TagCodeAnalysis
					.ReportDate = cboMonth.Text & ", " & cboYear.Text
					.ReportKind = 2
					.ReportDocument = mreportDocument
					.ReplaceToolbarButtons(mCrystalViewer)
				End With
			End If

		Catch ex As Exception
			AppState.HandleError(mstrFormName & " - ShowSpecialistNoteReview Error: ", ex.Message, "")
		End Try
	End Sub

#End Region

#Region "Custom Functions & Subroutines"

	''' <summary>
	''' Load DropDown List With Other Billing Codes
	''' </summary>
	Private Sub PopulateCharges()
		Dim strCurrentFilter As String = ""

		Try
			strCurrentFilter = My.Resources.General.TimeCodeOptions

			Dim dLoad As New Dictionary(Of String, String)
			dLoad.Add(My.Resources.General.TagYear, DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
			' The month index goes as text, "0" meaning all months, and the year combo's text is
			' passed under the cycle tag.
			dLoad.Add(My.Resources.General.TagMonth, CStr(cboMonth.SelectedIndex))
			dLoad.Add(My.Resources.General.TagCycle, cboYear.Text)

			DatabaseModule.BindLookupWithParameters(strCurrentFilter, cboOtherCharge, dLoad, True, False)
		Catch ex As Exception
			AppState.HandleError(mstrFormName & My.Resources.Messages.ErrorOtherCodes, ex.Message, "")
		End Try

	End Sub

	Private Sub cboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
		' Load calls PopulateCharges itself once both combos are ready, so changes made during
		' load are ignored here.
		If mIsLoaded = False Then Exit Sub
		PopulateCharges()
	End Sub

	Private Sub cboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
		If mIsLoaded = False Then Exit Sub
		PopulateCharges()
	End Sub

	''' <summary>
	''' Set Custom Report Fonts (set in report designer)
	''' </summary>
	Private Sub ChangeCustomReportFonts()
		Try
			' Each run loads a new document, so the fonts are applied again every time; header
			' fields get the primary font and subheadings the secondary. The first lookup that
			' throws skips the rest.
			mSettings.FindFieldObject(My.Resources.Reports.ReportHeader, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.TitleDate, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.PageNumHeading, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.HeadingLine, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.BottomLine, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.HeadingLine, mreportDocument).ApplyFont(AppState.PrimaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.SubHeading1, mreportDocument).ApplyFont(AppState.SecondaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.SubHeading2, mreportDocument).ApplyFont(AppState.SecondaryFont)
			mSettings.FindFieldObject(My.Resources.Reports.SubHeading3, mreportDocument).ApplyFont(AppState.SecondaryFont)
		Catch ex As Exception
			AppState.HandleError(mstrFormName & My.Resources.Messages.ErrorCustomFonts, ex.Message, "")
		End Try

	End Sub

#End Region

End Class
