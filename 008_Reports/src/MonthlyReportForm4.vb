''' <summary>
''' Shows a Crystal Reports list of non-booking records for a chosen month, year and business source
''' category, and can also request booking and tentative booking sections. Load fills the three
''' selectors, adds a full-size viewer and renders once with the defaults, and each Show click
''' renders again. Rendering starts in CreateDataSet, which replaces the shared report document,
''' builds a filter text, runs it against the database and copies the cleaned rows into the typed
''' dataset bound to the report. SetHeaderTexts, CreateFormulasToShow and ApplyFonts then write into
''' that same document, so they rely on CreateDataSet having loaded it first. Each step reports its
''' own failures through AppState.HandleError, with the module prefix in front of the title.
''' </summary>
Public Class MonthlyReportForm4
    ''' <summary>
    ''' Prefix put in front of every error title this form passes to AppState.HandleError.
    ''' </summary>
    Dim sModuleName As String = "NonBookings: "
    ''' <summary>
    ''' Replaced on each render by CreateDataSet, and closed and disposed either there or when the
    ''' form closes; the viewer and all report helpers read it.
    ''' </summary>
    Dim rptDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Dim dsReport As ReportDataSet15
    ''' <summary>
    ''' Created with the form but only placed on screen in Load, where it is docked to fill the
    ''' form.
    ''' </summary>
    Dim crvViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Dim objReport As ReportController
    Dim objFiller As ComboBoxFiller

    Private Sub NonBookings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            objReport = New ReportController
            objFiller = New ComboBoxFiller
            dsReport = New ReportDataSet15

            Dim i As Integer
            ' Index 0 is "All", so indexes 1 to 12 line up with month numbers and SelectedIndex
            ' can be sent on as the month, with 0 meaning every month.
            cboMonth.Items.Add("All")
            For i = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next
            ' Month() returns 1 to 12, so a reference date in March selects index 3, "March", and
            ' never the "All" entry.
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

            objFiller.FillComboBox(cboYear)
            ' The working year is only selected when the filler produced entries.
            If cboYear.Items.Count > 0 Then
                cboYear.SelectedItem = AppState.WorkingYear
            End If
            objFiller = Nothing

            PopulateBusinessSources()
            With crvViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(crvViewer)
            ' Renders once with the default selections so the form opens showing a report rather
            ' than an empty viewer.
            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(sModuleName & "Initialisation Error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The report document is closed and disposed here; other references are only cleared.
    ''' </summary>
    Private Sub NonBookings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            dsReport = Nothing
            If rptDocument IsNot Nothing Then
                rptDocument.Close()
                rptDocument.Dispose()
            End If
            rptDocument = Nothing
            crvViewer = Nothing
            objReport = Nothing
            objFiller = Nothing
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Releasing Resources Close Error", ex.Message, "")
        End Try
    End Sub

    Private Sub PopulateBusinessSources()
        Dim sSql As String = ""

        Try
            sSql = "acom_spPopulateBusinessSources"
            ' The category selector's SelectedValue is read later as an integer category ID.
            DatabaseModule.BindLookupControl(sSql, cboBusinessSourceCategory, False, True)
        Catch SqlEx As SqlClient.SqlException
            AppState.HandleError(Me.sModuleName & "Populating Business Sources", SqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Populating Business Sources", ex.Message, "")
        End Try

    End Sub
    '--------------------------------------------------------------------------
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            ' CreateDataSet must run first because the next three calls write into the document it
            ' loads; each call has its own Try, so a failure in one is reported and the rest still
            ' run.
            CreateDataSet()
            SetHeaderTexts()
            CreateFormulasToShow()
            ApplyFonts()
            If (AppSettings.ShowParameters = True) Then
                With objReport
                    .ReportName = "Date"
                    ' With "March" selected, the report date text becomes "March-" followed by the
                    ' year text.
                    .ReportDate = cboMonth.Text & "-" & cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = rptDocument
                    .ReplaceToolbarButtons(crvViewer)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Show Report Load Error", ex.Message, "")
        End Try
    End Sub
    '--------------------------------------------------------------------------
    Private Sub CreateDataSet()
        Dim tblLoadSP As System.Data.DataTable
        Dim datAdapt As System.Data.SqlClient.SqlDataAdapter
        Dim intMonth As Integer
        Dim intYear As Integer
        Dim intRow As Integer
        Dim iBusinessSourceCategoryID As Integer
        Dim sFilters As String = ""
        Dim sBaseReportName As String = ""
        Dim drNewRow As DataRow

        tblLoadSP = Nothing
        datAdapt = Nothing
        Try
            intMonth = cboMonth.SelectedIndex
            intYear = CInt(cboYear.SelectedItem)

            ' A category ID of 0 or below adds no CompanyType condition below.
            iBusinessSourceCategoryID = CInt(cboBusinessSourceCategory.SelectedValue)

            sBaseReportName = AppState.LicenseKey & "rptAllNonBookings.rpt"

            ' The viewer's source is cleared before the old document is closed, so the viewer
            ' never points at a disposed document.
            If rptDocument IsNot Nothing Then
                crvViewer.ReportSource = Nothing
                rptDocument.Close()
                rptDocument.Dispose()
            End If
            rptDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            rptDocument.Load(sBaseReportName)

            ' For example, month 3 with category 2 and the reservation box unchecked gives
            ' "Month=3; Year=" plus the year, then "; CompanyType = 2; [NonBookings]".
            sFilters = "Month=" & intMonth & "; Year=" & intYear & "; "

            If iBusinessSourceCategoryID > 0 Then
                sFilters = sFilters & "CompanyType = " & iBusinessSourceCategoryID & "; "
            End If

            ' When reservations are included, bracketed sections for bookings and tentative
            ' bookings are added, and each one repeats the month, year and optional category; the
            ' closing [NonBookings] marker is added in both cases.
            If (chkIncludeReservation.Checked = True) Then
                sFilters = sFilters & "["
                sFilters = sFilters & "Bookings for Month=" & intMonth & "; Year=" & intYear & "; "
                If iBusinessSourceCategoryID > 0 Then
                    sFilters = sFilters & "CompanyType = " & iBusinessSourceCategoryID & "; "
                End If
                sFilters = sFilters & "]"
                sFilters = sFilters & "[Tentative Bookings for Month=" & intMonth & "; Year=" & intYear & "; "
                If iBusinessSourceCategoryID > 0 Then
                    sFilters = sFilters & "CompanyType = " & iBusinessSourceCategoryID & "; "
                End If
                sFilters = sFilters & "]"

            End If
            sFilters = sFilters & "[NonBookings]"

            dsReport.Tables("tblNonBookings").Rows.Clear()

            tblLoadSP = New DataTable

            ' The assembled filter text is used as the adapter's select command on the
            ' application's shared connection.
            datAdapt = New SqlClient.SqlDataAdapter(sFilters, AppState.DbConnection)
            datAdapt.Fill(tblLoadSP)
            datAdapt.Dispose()
            dsReport.tblNonBookings.Clear()
            If tblLoadSP.Rows.Count > 0 Then
                ' Text columns are trimmed, dates go through DateFormatting, and counts pass
                ' through Val, which gives 0 for text that does not begin with a number.
                For intRow = 0 To tblLoadSP.Rows.Count - 1
                    drNewRow = dsReport.Tables("tblNonBookings").NewRow()
                    drNewRow("BusinessSourceCategory") = tblLoadSP.Rows(intRow)("BusinessSourceCategory").ToString.Trim
                    drNewRow("LastName") = tblLoadSP.Rows(intRow)("LastName").ToString.Trim
                    drNewRow("FirstName") = tblLoadSP.Rows(intRow)("FirstName").ToString.Trim
                    drNewRow("Arrival") = DateFormatting.FormatDate(CStr(tblLoadSP.Rows(intRow)("Arrival")), True, True, True)
                    drNewRow("Departure") = DateFormatting.FormatDate(CStr(tblLoadSP.Rows(intRow)("Departure")), True, True, True)
                    drNewRow("NoOfRoomNights") = Val(tblLoadSP.Rows(intRow)("NoOfRoomNights"))
                    drNewRow("NoOfPax") = Val(tblLoadSP.Rows(intRow)("NoOfPax"))
                    drNewRow("RoomRentOption") = Val(tblLoadSP.Rows(intRow)("RoomRentOption"))
                    drNewRow("PackageName") = tblLoadSP.Rows(intRow)("PackageName")
                    ' Created holds the sum of the two day counts, e.g. 4 and 10 give 14, written
                    ' with the application's amount format.
                    drNewRow("Created") = Format(Val(tblLoadSP.Rows(intRow)("DaysTooBooked")) + Val(tblLoadSP.Rows(intRow)("DaysTooArrival")), AppState.AmountFormat)
                    dsReport.tblNonBookings.Rows.Add(drNewRow)
                Next
            End If

            ' The dataset is bound only after every row has been added, so the report reads the
            ' complete table.
            rptDocument.SetDataSource(dsReport)

            crvViewer.ReportSource = rptDocument
        Catch sqlEx As System.Data.SqlClient.SqlException
            ' The filter text is passed along with SQL errors so the failing command can be seen.
            AppState.HandleError(Me.sModuleName & "Creating Dataset & Report SQL Error", sqlEx.Message, sFilters)
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Creating Dataset & Report Error", ex.Message, "")
        Finally
            If tblLoadSP IsNot Nothing Then tblLoadSP = Nothing
        End Try
    End Sub
    '--------------------------------------------------------------------------
    Private Sub CreateFormulasToShow()
        Try
            objReport.FindTextObject("txtReportName", rptDocument).Text = AppState.MessageTokenOne & ""

            ' For March the heading reads "Resources for this month March / " followed by the
            ' selected year.
            objReport.FindTextObject("txtReportHeading", rptDocument).Text = "Resources " & _
                                                    "for this month " & _
                                                    cboMonth.SelectedItem & _
                                                    " / " & cboYear.SelectedItem

            objReport.FindTextObject("txtFilterConditions", rptDocument).Text = AppState.DisabledMessage

            objReport.SetReportFooter(rptDocument, "section7")
            objReport.SetReportDates(rptDocument, "Date", "")

            objReport.FindTextObject("txtParameterType", rptDocument).Text = AppState.ReportFooterText

        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Text Parameters", ex.Message, "")
        End Try
    End Sub

    Private Sub SetHeaderTexts()
        Try
            ' An exception from any of these lookups skips the remaining assignments and is
            ' reported under "Format Conditions".
            objReport.FindTextObject("txtFontJustificationL", rptDocument).Text = AppState.headerText1
            objReport.FindTextObject("txtFontJustificationC", rptDocument).Text = AppState.CurrentUser
            objReport.FindTextObject("txtFontJustificationR", rptDocument).Text = AppState.ContactInfo
            objReport.FindTextObject("", rptDocument).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Format Conditions", ex.Message, "")
        End Try
    End Sub
    '---------------------------------------------------------------------------
    Private Sub ApplyFonts()
        Try
            ' An exception on any field stops the remaining font calls and is reported under the
            ' "Sorting " title.
            objReport.FindFieldObject("txtColumnHeading1", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading2", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading3", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading4", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading6", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading7", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtColumnHeading1", rptDocument).ApplyFont(AppState.SecondaryFont)
            objReport.FindFieldObject("txtColumnHeading2", rptDocument).ApplyFont(AppState.SecondaryFont)
            objReport.FindFieldObject("txtColumnHeading3", rptDocument).ApplyFont(AppState.SecondaryFont)
            objReport.FindFieldObject("txtNoData", rptDocument).ApplyFont(AppState.PrimaryFont)
            objReport.FindFieldObject("txtPageNumber", rptDocument).ApplyFont(AppState.SecondaryFont)
            objReport.FindFieldObject("txtReportHeading", rptDocument).ApplyFont(AppState.PrimaryFont)
        Catch ex As Exception
            AppState.HandleError(Me.sModuleName & "Sorting ", ex.Message, "")
        End Try
    End Sub
    '--------------------------------------------------------------------------

End Class
