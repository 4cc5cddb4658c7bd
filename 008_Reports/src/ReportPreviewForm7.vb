''' <summary>
''' Reads summed material quantities from the database into a typed data set and shows them through
''' a Crystal Reports viewer. Load creates the controller, the data set and the report document,
''' fills the header text objects and a timestamp, calls FillData and then binds the data set.
''' FillData depends on ds having already been created by Load. The query's reader is kept in
''' AppState.ActiveReader on the shared connection, and FillData closes it. FormClosed closes and
''' disposes the report.
''' </summary>
Public Class ReportPreviewForm7
    Private cModuleName As String = "CementMillReport"
    Private ds As ReportDataSet28
    Private rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private crptViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private zaldetiaCrystalReport1 As ReportController

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Groups rows by material ID, description and earlier quantity, summing the five quantity
    ''' columns per group. It then copies six of the returned columns into daPrintCementMill.
    ''' </summary>
    Private Sub FillData()
        Dim sqlcommand_get1 As SqlClient.SqlCommand
        Dim customerrow As DataRow
        Dim sSQL As String = ""

        sqlcommand_get1 = New SqlClient.SqlCommand
        Try
            sSQL = "SELECT zaldetia05m2.material_ID, zaldetia05m2.material_desc, sum(zaldetia05m2.material_quantity_estimated) AS material_quantity_estimated,sum(zaldetia05m2.material_quantity_actual) AS material_quantity_actual,"
            sSQL += "sum(zaldetia05m2.material_quantity_damage) AS material_quantity_damage, sum(zaldetia05m2.material_quantity_shortage) AS material_quantity_shortage,"
            sSQL += "sum(zaldetia05m2.material_quantity_dispitem) AS material_quantity_dispitem, zaldetia05m2.material_earlier_quantity"
            sSQL += " FROM [zaldetia05m2]"
            sSQL += " GROUP BY zaldetia05m2.material_ID, zaldetia05m2.material_desc, zaldetia05m2.material_earlier_quantity"
            ' The grouped query becomes a derived table named t, and the outer SELECT returns its
            ' rows unchanged.
            sSQL = "SELECT * FROM (" & sSQL & ") AS t"
            With sqlcommand_get1
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@uiStatus", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Packed)
                .Parameters.AddWithValue("@uiStatus_Unpack", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Unpacked)
                .Parameters.AddWithValue("@dReportDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue("@uiStatus_Closed", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Closed)
                .Parameters.AddWithValue("@iDeleted", 0)
                .Parameters.AddWithValue("@iArchived", 0)

                AppState.ActiveReader = .ExecuteReader
            End With
            ' Clearing first means a repeated call replaces the rows instead of appending
            ' duplicates.
            ds.Tables("daPrintCementMill").Clear()
            ' An empty result leaves the table empty, and the report shows no detail rows.
            If AppState.ActiveReader.HasRows Then
                While AppState.ActiveReader.Read()
                    customerrow = ds.Tables("daPrintCementMill").NewRow()
                    customerrow("material_ID") = AppState.ActiveReader("material_ID")
                    customerrow("material_desc") = AppState.ActiveReader("material_desc")
                    customerrow("material_quantity_estimated") = AppState.ActiveReader("material_quantity_estimated")
                    customerrow("material_quantity_actual") = AppState.ActiveReader("material_quantity_actual")
                    customerrow("material_quantity_damage") = AppState.ActiveReader("material_quantity_damage")
                    customerrow("material_quantity_shortage") = AppState.ActiveReader("material_quantity_shortage")
                    ds.Tables("daPrintCementMill").Rows.Add(customerrow)
                End While
            End If
        Catch ex As Exception
            ' HandleError writes to the shared connection, so an open reader is closed first.
            If AppState.ActiveReader IsNot Nothing Then AppState.ActiveReader.Close()
            AppState.HandleError(cModuleName & ".FillData.Error: ", ex.Message, "")
        Finally
            ' The reader lives on AppState and uses the shared connection, so it is closed here on
            ' every path; an open reader blocks further commands on that connection. It is still
            ' Nothing when the query failed before any reader was made.
            If AppState.ActiveReader IsNot Nothing Then
                AppState.ActiveReader.Close()
            End If
            ' The command is dropped after use, and the connection itself belongs to AppState and
            ' stays open.
            sqlcommand_get1.Parameters.Clear()
            sqlcommand_get1 = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' rpt is checked because it is still Nothing when Load failed before creating it.
    ''' </summary>
    Private Sub ReportPreviewForm7_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ds = Nothing
        If rpt IsNot Nothing Then
            rpt.Close()
            rpt.Dispose()
        End If
        rpt = Nothing
        crptViewer = Nothing
        zaldetiaCrystalReport1 = Nothing
    End Sub

    ''' <summary>
    ''' The data set must exist before FillData runs, and FillData must finish before SetDataSource,
    ''' so the report is bound to rows that are already filled.
    ''' </summary>
    Private Sub ReportPreviewForm7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cRptFile As String
        Dim dDate As DateTime

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            zaldetiaCrystalReport1 = New ReportController
            ds = New ReportDataSet28

            ' The report path is AppState.LicenseKey with the report file name appended.
            cRptFile = AppState.LicenseKey & "rptCementMill.rpt"
            rpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            rpt.Load(cRptFile)

            With zaldetiaCrystalReport1
                .FindTextObject("DATABASE_NAME", rpt).Text = AppState.headerText1
                .FindTextObject("DATABASE_CONTRACTOR", rpt).Text = AppState.CurrentUser
                .FindTextObject("ASOCIATION_Of_CONTRACTOR", rpt).Text = AppState.ContactInfo
                .FindTextObject("ZALDETIAUser", rpt).Text = AppState.CurrentModule
                If AppSettings.ShowParameters Then
                    ' With ShowParameters set, the reference date is joined to the current time,
                    ' shifted by ApplyTimeOffset and shown with TimeDisplayFormat. Otherwise the
                    ' reference date and the current time are formatted separately, with no
                    ' offset.
                    dDate = CDate(CStr(AppState.ReferenceDate) & " " & Format(Now, AppState.ShortTimePattern))
                    dDate = AppState.ApplyTimeOffset(dDate)
                    .FindTextObject("Textcacul", rpt).Text = "X" & Format(dDate, AppState.dateFormat) & " " & Format(dDate, AppState.TimeDisplayFormat)
                Else
                    .FindTextObject("Textcacul", rpt).Text = "X" & Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern)
                End If
                ' Replace starts at position 1 with a count of -1, so every "< sss >" is replaced,
                ' and the binary comparison makes the match case-sensitive.
                .FindTextObject("TextSubject1", rpt).Text = Replace(.FindTextObject("TextSubject1", rpt).Text, "< sss >", AppState.AppName, 1, -1, CompareMethod.Binary)
                .FindTextObject("TextSubject1_copy", rpt).Text = Replace(.FindTextObject("TextSubject1", rpt).Text, "< sss >", AppState.MessageTokenOne, 1, -1, CompareMethod.Binary)
                .FindTextObject("Version", rpt).Text = AppState.DisabledMessage
                .SetReportDates(rpt, "TextDateFrom", "TextDateTo")
            End With
            zaldetiaCrystalReport1.SetReportFooter(rpt, "PageFooter")
            FillData()

            With crptViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Me.Controls.Add(crptViewer)

            rpt.SetDataSource(ds)
            crptViewer.ReportSource = rpt

            If AppSettings.ShowParameters Then
                With zaldetiaCrystalReport1
                    .ReportName = "CementMill"
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    ' Set only when ShowParameters is on, together with the name, date and
                    ' document that the controller uses for its toolbar buttons.
                    .ReportKind = 14
                    .ReportDocument = rpt
                    .ReplaceToolbarButtons(crptViewer)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(cModuleName & ".ReportPreviewForm7_Load.Error: ", ex.Message, "")
        End Try
    End Sub

End Class
