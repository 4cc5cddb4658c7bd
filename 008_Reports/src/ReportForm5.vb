' Builds a monthly dataset for the period held in iPM and shows it in a Crystal Reports viewer
' inside a modal dialog. ShowReport stores the period and opens the form. The Load handler then
' fills a MonthlyFolioDataSet through getReportDetails and getAcctHeadings, loads the report file,
' binds the dataset to it and gives it to the viewer. Every query goes through the adapter and
' connection shared on AppState. FormClosed releases the report document and the dataset, and
' errors are passed to AppState.HandleError rather than rethrown.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class ReportForm5
    ''' <summary>
    ''' Put in front of every message sent to HandleError, so each reported error names this form.
    ''' </summary>
    Private sFormName As String = Resources2.StringTable.GetString2(367740)

    ''' <summary>
    ''' Set by ShowReport before the dialog opens, because the Load handler reads it; it is joined
    ''' into all four SQL strings in getReportDetails.
    ''' </summary>
    Private iPM As Integer
    ''' <summary>
    ''' Created again in each Load, filled there, and bound as the report's data source; FormClosed
    ''' clears it.
    ''' </summary>
    Private dst As MonthlyFolioDataSet
    ''' <summary>
    ''' Created with the form but only docked and added to Controls in the Load handler.
    ''' </summary>
    Private CrystalReportViewer1 As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    Private rptController As ReportController
    ''' <summary>
    ''' Owned by this form; it is closed and disposed in FormClosed.
    ''' </summary>
    Private ReportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Blocks until the dialog closes; iPM must be assigned first because Load builds its queries
    ''' from it.
    ''' </summary>
    Public Sub ShowReport(ByVal prmPM As Integer)
        Try
            iPM = prmPM
            Me.ShowDialog()
        Catch err As Exception
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(367752), err.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The viewer's source is cleared before the document is closed, so the viewer is not left
    ''' holding a disposed document; the null check covers a Load that failed before ReportDoc was
    ''' assigned.
    ''' </summary>
    Private Sub ReportForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        dst = Nothing
        CrystalReportViewer1.ReportSource = Nothing
        If ReportDoc IsNot Nothing Then
            ReportDoc.Close()
            ReportDoc.Dispose()
        End If
        ReportDoc = Nothing
    End Sub

    Private Sub ReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sFilePath As String

        ' Reading My.Forms.TapeChartForm returns that form's default instance, creating it if none
        ' exists, and only its icon is copied.
        Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        ' The path passed to ReportDoc.Load is AppState.LicenseKey joined to a resource string.
        sFilePath = AppState.LicenseKey & Resources2.StringTable.GetString2(367756)


        dst = New MonthlyFolioDataSet

        ' Both fill methods write into dst and catch their own errors, so the report still loads
        ' even when a fill stops partway.
        getReportDetails()
        getAcctHeadings()

        GetSellerDetails()

        'Customize & Display Crystal report
        With CrystalReportViewer1
            .Dock = System.Windows.Forms.DockStyle.Fill
            .DisplayGroupTree = False
            ' The export button appears only when AppSettings.ShowParameters is False.
            .ShowExportButton = Not AppSettings.ShowParameters
        End With
        Me.Controls.Add(CrystalReportViewer1)

        ReportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ReportDoc.Load(sFilePath)
        ' The dataset is bound only after it is filled, so the report sees the tables as they
        ' stand at this point.
        ReportDoc.SetDataSource(dst)
        rptController = New ReportController()
        rptController.SetReportDates(ReportDoc, Resources2.StringTable.GetString2(367760), Resources2.StringTable.GetString2(367764))

        CrystalReportViewer1.ReportSource = ReportDoc

    End Sub

    Private Sub GetSellerDetails()

        Try

        Catch ex As System.Exception
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(367768), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds four Category rows, then Entry rows for each category from four queries, then one
    ''' Summary row. Each query's running total goes into its own variable: the first into
    ''' iBal_Close, the second into iBal_Open, the third into iBal. Categories are later read as
    ''' Rows(0) to Rows(3), so they must be added first. Row 0 of the first and fourth results is
    ''' read without checking, so an empty result throws, is reported, and leaves the tables partly
    ''' filled.
    ''' </summary>
    Private Sub getReportDetails()
        Dim dtReport As New DataTable()
        Dim dtAcct As New DataTable()
        Dim sSQL As String
        Dim iRow As Integer
        Dim sOpen As String
        Dim iBal_Open As Double
        Dim iBal_Close As Double
        Dim iBal As Double
        Dim drRow As DataRow
        Dim i As Integer

        Try

            ' The first query takes iPM by concatenation, plus one named parameter bound to the
            ' month of AppState.ReferenceDate.
            sSQL = Resources2.StringTable.GetString2(367772) & CStr(iPM) & Resources2.StringTable.GetString2(367776)
            dtAcct.Clear()
            ' The adapter is stored on AppState, replaced for each query, and disposed straight
            ' after its Fill.
            AppState.SqlAdapter = New SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlCommand(sSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(367780), Month(AppState.ReferenceDate))
            End With
            AppState.SqlAdapter.Fill(dtAcct)
            AppState.SqlAdapter.Dispose()
            ' Category keys run 1 to 4, and key i is later read back as Rows(i - 1).
            For i = 1 To 4
                drRow = dst.Category.NewRow
                drRow.Item(Resources2.StringTable.GetString2(367784)) = i
                If i = 1 Then
                    drRow.Item(Resources2.StringTable.GetString2(367788)) = Resources2.StringTable.GetString2(367792)
                ElseIf i = 2 Then
                    drRow.Item(Resources2.StringTable.GetString2(367796)) = Resources2.StringTable.GetString2(367800)
                ElseIf i = 3 Then
                    drRow.Item(Resources2.StringTable.GetString2(367804)) = Resources2.StringTable.GetString2(367808)
                ElseIf i = 4 Then
                    drRow.Item(Resources2.StringTable.GetString2(367812)) = Resources2.StringTable.GetString2(367816)
                End If
                dst.Category.Rows.Add(drRow)
            Next

            Dim sAmount As String = ""

            ' A fixed header entry goes under the first category ahead of any query data.
            drRow = dst.Entry.NewRow
            drRow.Item(Resources2.StringTable.GetString2(367820)) = dst.Category.Rows(0).Item(Resources2.StringTable.GetString2(367824))
            drRow.Item(Resources2.StringTable.GetString2(367828)) = Resources2.StringTable.GetString2(367832)
            drRow.Item(Resources2.StringTable.GetString2(367836)) = Resources2.StringTable.GetString2(367840)
            drRow.Item(Resources2.StringTable.GetString2(367844)) = Resources2.StringTable.GetString2(367848)
            dst.Entry.Rows.Add(drRow)
            drRow = Nothing


            sOpen = dtAcct.Rows(0).Item(Resources2.StringTable.GetString2(367852))

            ' Columns 2 to 6 of the first result row are read by position. Each non-empty value is
            ' added after a prefix string, with a separator after it unless it is column 6. If
            ' only columns 2 and 4 hold values, the result is prefix, c2, separator, prefix, c4,
            ' separator.
            For i = 2 To 6
                If dtAcct.Rows(0).Item(i) <> "" Then
                    sAmount = sAmount & Resources2.StringTable.GetString2(367856) & dtAcct.Rows(0).Item(i)
                    If i <> 6 Then
                        sAmount &= Resources2.StringTable.GetString2(367860)
                    End If
                End If
            Next

            ' Adds one entry per result row under the first category. One column is copied only on
            ' row 0 and left blank on later rows, so that value prints once. The additions into
            ' iBal_Close are late-bound, taking each Object value as a number.
            For iRow = 0 To dtAcct.Rows.Count - 1
                drRow = dst.Entry.NewRow
                drRow.Item(Resources2.StringTable.GetString2(367864)) = dst.Category.Rows(0).Item(Resources2.StringTable.GetString2(367868))
                If iRow = 0 Then drRow.Item(Resources2.StringTable.GetString2(367872)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367876)) Else drRow.Item(Resources2.StringTable.GetString2(367880)) = ""
                drRow.Item(Resources2.StringTable.GetString2(367884)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367888))
                drRow.Item(Resources2.StringTable.GetString2(367892)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367896))
                drRow.Item(Resources2.StringTable.GetString2(367900)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367904))
                iBal_Close += dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367908))
                dst.Entry.Rows.Add(drRow)
            Next


            dtAcct = Nothing
            drRow = Nothing

            ' The second query has no parameters; its rows go under the second category and are
            ' summed into iBal_Open.
            sSQL = Resources2.StringTable.GetString2(367912) & CStr(iPM) & Resources2.StringTable.GetString2(367916)
            dtAcct = New DataTable()
            dtAcct.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtAcct)
            AppState.SqlAdapter.Dispose()

            For iRow = 0 To dtAcct.Rows.Count - 1
                drRow = dst.Entry.NewRow
                drRow.Item(Resources2.StringTable.GetString2(367920)) = dst.Category.Rows(1).Item(Resources2.StringTable.GetString2(367924))
                drRow.Item(Resources2.StringTable.GetString2(367928)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367932))
                drRow.Item(Resources2.StringTable.GetString2(367936)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367940))
                drRow.Item(Resources2.StringTable.GetString2(367944)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367948))
                iBal_Open += dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367952))
                dst.Entry.Rows.Add(drRow)
            Next
            dtAcct = Nothing
            drRow = Nothing

            ' The third query's rows go under the third category and are summed into iBal.
            sSQL = Resources2.StringTable.GetString2(367956) & CStr(iPM) & Resources2.StringTable.GetString2(367960)
            dtAcct = New DataTable()
            dtAcct.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtAcct)
            AppState.SqlAdapter.Dispose()
            For iRow = 0 To dtAcct.Rows.Count - 1
                drRow = dst.Entry.NewRow
                drRow.Item(Resources2.StringTable.GetString2(367964)) = dst.Category.Rows(2).Item(Resources2.StringTable.GetString2(367968))
                drRow.Item(Resources2.StringTable.GetString2(367972)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367976))
                drRow.Item(Resources2.StringTable.GetString2(367980)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367984))
                drRow.Item(Resources2.StringTable.GetString2(367988)) = dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367992))
                iBal += dtAcct.Rows(iRow).Item(Resources2.StringTable.GetString2(367996))
                dst.Entry.Rows.Add(drRow)
            Next
            dtAcct = Nothing
            drRow = Nothing
            ' Only the first row of the fourth query is read. It supplies values for the two
            ' entries under the fourth category, which show the export and import file names from
            ' AppState, and two further values for the summary.
            sSQL = Resources2.StringTable.GetString2(368000) & CStr(iPM) & Resources2.StringTable.GetString2(368004)
            dtAcct = New DataTable()
            dtAcct.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtAcct)
            AppState.SqlAdapter.Dispose()

            drRow = dst.Entry.NewRow
            drRow.Item(Resources2.StringTable.GetString2(368008)) = dst.Category.Rows(3).Item(Resources2.StringTable.GetString2(368012))
            drRow.Item(Resources2.StringTable.GetString2(368016)) = AppState.ExportFileName
            drRow.Item(Resources2.StringTable.GetString2(368020)) = dtAcct.Rows(0).Item(Resources2.StringTable.GetString2(368024))
            dst.Entry.Rows.Add(drRow)
            drRow = Nothing

            drRow = dst.Entry.NewRow
            drRow.Item(Resources2.StringTable.GetString2(368028)) = dst.Category.Rows(3).Item(Resources2.StringTable.GetString2(368032))
            drRow.Item(Resources2.StringTable.GetString2(368036)) = AppState.ImportFileName
            drRow.Item(Resources2.StringTable.GetString2(368040)) = dtAcct.Rows(0).Item(Resources2.StringTable.GetString2(368044))
            dst.Entry.Rows.Add(drRow)
            drRow = Nothing

            drRow = dst.Summary.NewRow
            drRow.Item(Resources2.StringTable.GetString2(368048)) = sOpen
            drRow.Item(Resources2.StringTable.GetString2(368052)) = sAmount
            drRow.Item(Resources2.StringTable.GetString2(368056)) = iBal_Close
            drRow.Item(Resources2.StringTable.GetString2(368060)) = iBal_Open
            drRow.Item(Resources2.StringTable.GetString2(368064)) = iBal
            ' This late-bound addition adds two numbers, but if both columns come back as strings
            ' it joins them instead.
            drRow.Item(Resources2.StringTable.GetString2(368068)) = dtAcct.Rows(0).Item(Resources2.StringTable.GetString2(368072)) + dtAcct.Rows(0).Item(Resources2.StringTable.GetString2(368076))
            ' The total is read back from the four columns just set on this same row, so it must
            ' follow those assignments; for example, 100 + 20 + 5 + 3 gives 128.
            drRow.Item(Resources2.StringTable.GetString2(368080)) = drRow.Item(Resources2.StringTable.GetString2(368084)) + drRow.Item(Resources2.StringTable.GetString2(368088)) + drRow.Item(Resources2.StringTable.GetString2(368092)) + drRow.Item(Resources2.StringTable.GetString2(368096))
            dst.Summary.Rows.Add(drRow)
            dtAcct = Nothing
            drRow = Nothing

        Catch ex As SqlClient.SqlException
            ' SqlException is caught before the general handler because it is the more specific
            ' type.
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(368100), ex.Message, "")
        Catch err As Exception
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(368104), err.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Clears one named dataset table and refills it by table name from a query built with
    ''' AppState.ClientModuleId. Fill matches result columns to the table's columns by name.
    ''' Clearing first stops a repeat call from adding duplicate rows.
    ''' </summary>
    Private Sub getAcctHeadings()
        Try
            Dim sSQL As String = Resources2.StringTable.GetString2(368108) & CStr(AppState.ClientModuleId) & Resources2.StringTable.GetString2(368112)
            dst.TableCollection(Resources2.StringTable.GetString2(368116)).Rows.Clear()
            AppState.SqlAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dst, Resources2.StringTable.GetString2(368120))
            AppState.SqlAdapter.Dispose()
        Catch SqlException As SqlClient.SqlException
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(368124), SqlException.Message, "")
        Catch err As Exception
            AppState.HandleError(sFormName & Resources2.StringTable.GetString2(368128), err.Message, "")
        End Try
    End Sub

End Class
