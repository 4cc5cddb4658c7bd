''' <summary>
''' Shows a Crystal Reports document of estimated grants received, built from a DataTable that a
''' caller passes to DisplayTable. DisplayTable stores that table and opens the form modally. The
''' Load handler then queries SP_Select_Estimated_Grants_Received_Data into the dataset, replaces
''' those rows with the qualifying rows of the caller's table, loads the report file and binds the
''' dataset to it. Load also substitutes AppState.AppName for DIST_CODE in the caption and three
''' title text objects, sets four header text objects, and attaches the document to the viewer. The
''' form releases its fields when it closes.
''' </summary>
Public Class ReportPreviewForm8

#Region "Private Variables"

    Private Const strModuleName As String = "Consolidated Receipt Against Estimated Grants Rpt"
    ''' <summary>
    ''' Set only by DisplayTable and read by FillSelectedDataSet during Load, so it must be assigned
    ''' before the form is shown.
    ''' </summary>
    Private dtbEstGrantDtls As DataTable
    Private dstGrants As UnitCommentsDataSet
    Private rptdGrants As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crptvGrants As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private objReportInfo As ReportController

#End Region

#Region "Public Procedures"

    ''' <summary>
    ''' The table is stored before ShowDialog because the Load handler, which reads it, runs inside
    ''' ShowDialog; the call returns only after the form closes.
    ''' </summary>
    Public Sub DisplayTable(ByVal dtbDetails As DataTable)
        Try
            dtbEstGrantDtls = dtbDetails
            Me.ShowDialog()

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - ShowDialog: " + exp.Source, exp.Message, "")
            Exit Sub

        End Try
    End Sub

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Runs the command without parameters into DT_ESTIMATED_GRANTS_RECEIVED_DATA after clearing
    ''' that table. Errors are reported through AppState.HandleError and not rethrown, so Load
    ''' continues.
    ''' </summary>
    Private Sub FillDataSet()
        Dim strData As String = ""
        Try
            'Clear dataset
            strData = SP_Select_Estimated_Grants_Received_Data
            dstGrants.DataTables(UnitCommentsDataSet.DT_ESTIMATED_GRANTS_RECEIVED_DATA).Rows.Clear()

            ' The adapter is kept in the shared AppState.SqlAdapter rather than a local, so it
            ' replaces whatever that field held before.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strData, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dstGrants, UnitCommentsDataSet.DT_ESTIMATED_GRANTS_RECEIVED_DATA)
            AppState.SqlAdapter.Dispose()

        Catch sqlExp As SqlClient.SqlException
            AppState.HandleError(strModuleName + " - FillDataSet [SQL Exception generated]: " + sqlExp.Source, sqlExp.Message, "")
            Exit Sub

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - FillDataSet: " + exp.Source, exp.Message, "")
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' For each caller row whose column 2 converts to non-empty text, copies column 1 to target
    ''' column 0 and column 2 to target column 1. For example, a row holding 7, "A", 1200 adds "A",
    ''' 1200. A DBNull in column 2 converts to an empty string, so that row is skipped.
    ''' </summary>
    Private Sub FillSelectedDataSet()

        Dim drw_Current As DataRow
        Dim intCounter As Integer
        Try

            ' Clearing here drops the rows FillDataSet just loaded, so the report shows only rows
            ' taken from the caller's table.
            dstGrants.DataTables(UnitCommentsDataSet.DT_ESTIMATED_GRANTS_RECEIVED_DATA).Rows.Clear()

            For intCounter = 0 To dtbEstGrantDtls.Rows.Count - 1

                If Not dtbEstGrantDtls.Rows(intCounter).Item(2).ToString() = "" Then

                    drw_Current = dstGrants.DataTables(UnitCommentsDataSet.DT_ESTIMATED_GRANTS_RECEIVED_DATA).NewRow()
                    drw_Current.Item(0) = dtbEstGrantDtls.Rows(intCounter).Item(1)
                    drw_Current.Item(1) = dtbEstGrantDtls.Rows(intCounter).Item(2)
                    dstGrants.DataTables(UnitCommentsDataSet.DT_ESTIMATED_GRANTS_RECEIVED_DATA).Rows.Add(drw_Current)

                End If

            Next

        Catch exp As Exception

            AppState.HandleError(strModuleName + " - FillSelectedDataSet: " + exp.Source, exp.Message, "")
            Exit Sub

        End Try


    End Sub

    Private Sub frm_Consolidated_Receipt_Against_Grants_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        dstGrants = Nothing
        crptvGrants = Nothing
        ' The document is closed and disposed before its field is cleared.
        If rptdGrants IsNot Nothing Then
            rptdGrants.Close()
            rptdGrants.Dispose()
        End If
        rptdGrants = Nothing
        objReportInfo = Nothing

    End Sub

    Private Sub frm_Consolidated_Receipt_Against_Grants_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strRpt As String
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            dstGrants = New UnitCommentsDataSet
            objReportInfo = New ReportController
            rptdGrants = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' The report file path is AppState.LicenseKey followed by
            ' str__REPORT_ESTIMATED_GRANTS_RECEIVED_DATA.
            strRpt = AppState.LicenseKey & str__REPORT_ESTIMATED_GRANTS_RECEIVED_DATA

            'Fill dataset
            FillDataSet()
            ' Must follow FillDataSet, since its own clear decides which rows remain for the
            ' report.
            FillSelectedDataSet()

            'load form
            rptdGrants.Load(strRpt)
            ' The dataset is filled before binding, so the document reads the final rows.
            rptdGrants.SetDataSource(dstGrants)
            Me.Text = Replace(Me.Text, DIST_CODE, AppState.AppName)

            ' Each text object is read, has every DIST_CODE occurrence replaced with
            ' AppState.AppName, and is written back, so the rest of its text is kept.
            objReportInfo.FindTextObject("txtReportTitle", rptdGrants).Text = Replace(objReportInfo.FindTextObject("txtReportTitle", rptdGrants).Text, DIST_CODE, AppState.AppName)
            objReportInfo.FindTextObject("txtReportSubTitle", rptdGrants).Text = Replace(objReportInfo.FindTextObject("txtReportSubTitle", rptdGrants).Text, DIST_CODE, AppState.AppName)
            objReportInfo.FindTextObject("txtReportHeading", rptdGrants).Text = Replace(objReportInfo.FindTextObject("txtReportHeading", rptdGrants).Text, DIST_CODE, AppState.AppName)

            With crptvGrants
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(crptvGrants)

            ' The header text objects below are changed on the same document after it is attached
            ' to the viewer.
            crptvGrants.ReportSource = rptdGrants

            objReportInfo.FindTextObject("txtHeader1", rptdGrants).Text = AppState.headerText1
            objReportInfo.FindTextObject("txtHeader2", rptdGrants).Text = AppState.CurrentUser
            objReportInfo.FindTextObject("txtHeader3", rptdGrants).Text = AppState.ContactInfo
            objReportInfo.FindTextObject("txtHeader4", rptdGrants).Text = AppState.CurrentModule

            If (AppSettings.ShowParameters) Then
                With objReportInfo
                    .ReportName = AppState.AppName + " - Estimated Grants Received"
                    ' The report date comes from AppState.ReferenceDate formatted by
                    ' DateFormatting.FormatDate, not from any date in the caller's table.
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 6
                    .ReportDocument = rptdGrants
                    .ReplaceToolbarButtons(crptvGrants)
                End With
            End If

        Catch sqlexp As SqlClient.SqlException
            AppState.HandleError(strModuleName + " - Load Exception: " + sqlexp.Source, sqlexp.Message, "")
            Exit Sub

        Catch exp As Exception
            AppState.HandleError(strModuleName + " - Load Exception: " + exp.Source, exp.Message, "")
            Exit Sub

        End Try
    End Sub

#End Region

End Class
