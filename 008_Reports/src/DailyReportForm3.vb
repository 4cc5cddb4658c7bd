' Builds and shows a Crystal Reports daily report for the date chosen in the date picker, using
' rows read from the database. Load creates the controller, typed dataset, viewer and report
' document, sets the picker's range, then calls LoadReport; the Show button calls LoadReport
' again. LoadReport reloads the report definition and fills its text objects. It queries the
' database only while dataLoaded is false, then rebuilds the output rows for the selected date
' from the cached tables and binds them to the viewer. reportDataSet, detailTable, reportDateText
' and dataLoaded are shared by these steps, and FormClosed releases the report document.
Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Public Class DailyReportForm3
    ''' <summary>
    ''' Prefix placed before every message passed to AppState.HandleError, so reported errors name
    ''' this form.
    ''' </summary>
    Private formName As String = Resources2.StringTable.GetString2(308536)
    Private reportDoc As ReportDocument 'The instance of Crystal Report Object being used
    Private reportViewer As CrystalReportViewer 'An instance of Crystal Report Viewer 
    ''' <summary>
    ''' Typed dataset holding the table filled by LoadData's first query and the output table that
    ''' BuildReportData refills; LoadData replaces the instance created in Load.
    ''' </summary>
    Private reportDataSet As ReportDataSet44
    Private reportController As ReportController
    ''' <summary>
    ''' Selected date formatted by DateFormatting.FormatDate; it is recomputed on each LoadReport
    ''' and spliced into BuildReportData's row filters, so the filters follow the picker.
    ''' </summary>
    Private reportDateText As String = ""
    ''' <summary>
    ''' Becomes true only after all four queries in LoadData succeed, so later Show clicks reuse the
    ''' cached tables; it is reset to false on failure, so the next LoadReport queries again.
    ''' </summary>
    Private dataLoaded As Boolean = False
    ''' <summary>
    ''' Untyped table that collects the results of LoadData's last three queries; BuildReportData
    ''' filters it through its DefaultView.
    ''' </summary>
    Private detailTable As DataTable = Nothing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The viewer's ReportSource is cleared before the document is closed and disposed, so the
    ''' viewer is no longer bound to the document when it is released.
    ''' </summary>
    Private Sub DailyReportForm3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'CLEANUP
            If (Not detailTable Is Nothing) Then detailTable = Nothing

            reportDataSet = Nothing
            reportViewer.ReportSource = Nothing
            If (Not reportDoc Is Nothing) Then
                reportDoc.Close()
                reportDoc.Dispose()
            End If
            reportDoc = Nothing
            reportController = Nothing
        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308568), ex.Message, "")
        End Try
    End Sub

    Private Sub DailyReportForm3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form takes its icon from the TapeChartForm default instance.
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.AllowFormChrome
            reportController = New ReportController()
            reportDataSet = New ReportDataSet44()
            reportViewer = New CrystalReportViewer()
            reportDoc = New ReportDocument()
            ''==================================================
            'set report date according to user settings
            With Me.dtpReportDate
                ' MinDate and MaxDate are set before Value, and Value takes only the date part of
                ' ReferenceDate.
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate.Date
            End With
            ''==================================================
            'load data and load report
            LoadReport()
        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308572), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on load and on each Show click. Texts are set right after the definition is loaded,
    ''' data is fetched at most once, and rows are rebuilt for the current date before
    ''' SetDataSource, so the report binds to the finished rows.
    ''' </summary>
    Private Sub LoadReport()
        Dim reportPath As String = ""

        Try
            '==============================================================
            'set report source
            reportPath = AppState.LicenseKey + Resources2.StringTable.GetString2(308576)
            ' The path is AppState.LicenseKey followed by a resource string; each call loads the
            ' definition again, so the steps below apply texts, data and viewer settings to it
            ' anew.
            reportDoc.Load(reportPath)

            '=========================================================================================
            'load data
            Me.reportDateText = DateFormatting.FormatDate(Me.dtpReportDate.Value, False, True, True)
            'set parameter values
            Me.SetHeaderTexts()
            Me.SetReportTexts()

            'If just load once, don't load again in case user change report date
            If (Not Me.dataLoaded) Then
                Me.LoadData()
            End If

            ' Runs even when the data is cached, because the output rows depend on reportDateText,
            ' which changes with the picker.
            Me.BuildReportData()

            '=========================================================================================

            'Set datasource
            reportDoc.SetDataSource(Me.reportDataSet)

            ' The viewer fills the form and its group tree pane is hidden.
            With Me.reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The controller gets the report's name, date and document and swaps the viewer's
            ' toolbar buttons only when AppSettings.ShowParameters is set; otherwise the viewer
            ' keeps its own toolbar.
            If AppSettings.ShowParameters Then
                With Me.reportController
                    .ReportName = Resources2.StringTable.GetString2(308580)
                    .ReportDate = DateFormatting.FormatDate(Me.dtpReportDate.Value, False, True, True)
                    .ReportKind = 1
                    .ReportDocument = Me.reportDoc
                    .ReplaceToolbarButtons(Me.reportViewer)
                End With
            End If

            ' The document becomes the viewer's ReportSource last, after its data source has been
            ' set.
            Me.Controls.Add(Me.reportViewer)
            Me.reportViewer.ReportSource = Me.reportDoc
        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308584), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes four AppState values into named text objects found through the controller. All four
    ''' share one Try, so a failure on one object skips the ones after it.
    ''' </summary>
    Private Sub SetHeaderTexts()
        Try
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308588), Me.reportDoc).Text = AppState.HeaderText1
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308592), Me.reportDoc).Text = AppState.CurrentUser
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308596), Me.reportDoc).Text = AppState.ContactInfo
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308600), Me.reportDoc).Text = AppState.CurrentModule

        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308604), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs four queries. The first fills a named table of a new typed dataset; the other three go
    ''' into detailTable. The query texts come only from resource strings and take no parameters, so
    ''' the selected date has no effect here, which is why LoadReport can cache the results.
    ''' </summary>
    Private Sub LoadData()
        Dim sql As String = ""
        Dim oDT As DataTable = Nothing
        Dim oDA As SqlDataAdapter = Nothing
        Try
            Me.reportDataSet = Nothing
            ' A new dataset is created on each load, so rows from an earlier fill are not kept.
            Me.reportDataSet = New ReportDataSet44()
            Me.detailTable = New DataTable()
            Me.detailTable.Rows.Clear()

            sql = Resources2.StringTable.GetString2(308608)
            oDA = New SqlDataAdapter
            oDA.SelectCommand = New SqlCommand
            With oDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
            End With
            ' Passing a table name makes Fill load the rows into that table of the typed dataset.
            oDA.Fill(Me.reportDataSet, Resources2.StringTable.GetString2(308612))
            sql = Resources2.StringTable.GetString2(308616)
            sql += Resources2.StringTable.GetString2(308620)
            sql += Resources2.StringTable.GetString2(308624)
            With oDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
            End With
            ' The first detail result fills detailTable directly and gives it its columns; the
            ' next two results are read into a separate table and merged in.
            oDA.Fill(Me.detailTable)

            sql = Resources2.StringTable.GetString2(308628)
            sql += Resources2.StringTable.GetString2(308632)
            sql += Resources2.StringTable.GetString2(308636)
            With oDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
            End With
            ' A new table for each query keeps one result's rows from mixing with the next before
            ' the merge.
            oDT = New DataTable
            oDT.Rows.Clear()
            oDA.Fill(oDT)
            ' detailTable has no primary key here, so Merge appends the rows and adds any columns
            ' the first result lacked.
            Me.detailTable.Merge(oDT)

            sql = Resources2.StringTable.GetString2(308640)
            sql += Resources2.StringTable.GetString2(308644)
            sql += Resources2.StringTable.GetString2(308648)
            With oDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
            End With
            oDT = New DataTable
            oDT.Rows.Clear()
            oDA.Fill(oDT)
            Me.detailTable.Merge(oDT)

            ' Set only after the fourth fill, so a failure in any query leaves the cache marked as
            ' not loaded.
            Me.dataLoaded = True
        Catch e1 As SqlException
            Me.dataLoaded = False
            ' sql still holds the text of the query that failed, since it was the last one
            ' assigned, so that text is sent with the error.
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308652), e1.Message, sql)
        Catch ex As Exception
            Me.dataLoaded = False
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308656), ex.Message, "")
        Finally
            If (Not oDA Is Nothing) Then oDA = Nothing
            If (Not oDT Is Nothing) Then oDT = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills the output table for the selected date. For each master row it runs two date filters
    ''' over detailTable: the first gives a total and a description, the second a total plus the
    ''' detail rows copied out. The master row's total field is set to their sum. Master rows with
    ''' no detail rows at all are collected and removed after the loop.
    ''' </summary>
    Private Sub BuildReportData()
        Dim firstDescription As String = ""
        Dim firstTotal As Double = 0.0
        Dim secondTotal As Double = 0.0
        Dim i As Integer = Nothing
        Dim j As Integer = Nothing
        Dim masterRow As DataRow = Nothing
        Dim detailRow As DataRow = Nothing
        Dim newRow As DataRow = Nothing
        Dim dt As DataTable = Nothing
        Dim dv As DataView = Nothing
        Dim dic As Dictionary(Of Int32, Int32) = Nothing
        Dim findKey As Integer = Nothing

        Try
            ' Holds the keys of master rows to remove; a duplicate key would make Add throw and
            ' end the build through the Catch.
            dic = New Dictionary(Of Integer, Integer)
            dic.Clear()

            ' Clears the output rows so a rebuild for another date does not keep rows from the
            ' last one.
            Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308660)).Rows.Clear()

            dv = Me.detailTable.DefaultView
            ' Rows are not removed inside this loop, since removing by index would shift later
            ' rows and skip one.
            For i = 0 To Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308664)).Rows.Count - 1
                masterRow = Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308668)).Rows(i)

                ' The filter on the shared DefaultView is cleared before each new filter and after
                ' each use.
                dv.RowFilter() = ""
                dv.RowFilter() = Resources2.StringTable.GetString2(308672) & masterRow(Resources2.StringTable.GetString2(308676)) & Resources2.StringTable.GetString2(308680)
                ' The first filter uses only the master value. With no match, the master row has
                ' no detail rows on any date, so it is marked for removal and skipped.
                If (dv.Count = 0) Then
                    dic.Add(masterRow(Resources2.StringTable.GetString2(308684)), masterRow(Resources2.StringTable.GetString2(308688)))
                    dv.RowFilter() = ""
                    Continue For
                End If

                dv.RowFilter() = Resources2.StringTable.GetString2(308692) & Me.reportDateText & Resources2.StringTable.GetString2(308696) & masterRow(Resources2.StringTable.GetString2(308700)) & Resources2.StringTable.GetString2(308704)
                ' ToTable copies the filtered rows, so Compute and the row loop work on a snapshot
                ' and not on the shared view.
                dt = dv.ToTable()
                firstDescription = ""
                If (dt.Rows.Count > 0) Then
                    ' Compute applies an aggregate with a further filter on the master value, and
                    ' Val turns the returned object into a Double.
                    firstTotal = Val(dt.Compute(Resources2.StringTable.GetString2(308708), Resources2.StringTable.GetString2(308712) & masterRow(Resources2.StringTable.GetString2(308716)) & Resources2.StringTable.GetString2(308720)))
                    ' The description comes from the first matching row and stays empty when
                    ' nothing matches, which controls the placeholder row below.
                    firstDescription = dt.Rows(0).Item(Resources2.StringTable.GetString2(308724))
                Else
                    firstTotal = 0.0
                End If
                ' The first total is written to the master row whether or not any rows matched.
                masterRow(Resources2.StringTable.GetString2(308728)) = firstTotal
                dv.RowFilter() = ""
                dv.RowFilter() = Resources2.StringTable.GetString2(308732) & Me.reportDateText & Resources2.StringTable.GetString2(308736) & masterRow(Resources2.StringTable.GetString2(308740)) & Resources2.StringTable.GetString2(308744)
                dt = dv.ToTable()
                If (dt.Rows.Count > 0) Then
                    ' The second total is computed the same way over the second filter's rows.
                    secondTotal = Val(dt.Compute(Resources2.StringTable.GetString2(308748), Resources2.StringTable.GetString2(308752) & masterRow(Resources2.StringTable.GetString2(308756)) & Resources2.StringTable.GetString2(308760)))

                    ' Each row matched by the second filter becomes one row of the output table.
                    For j = 0 To dt.Rows.Count - 1
                        detailRow = dt.Rows(j)
                        newRow = Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308764)).NewRow()
                        ' The displayed value is a formatted date, a separator, then the time
                        ' formatted with the pattern in AppState.ShortTimePattern.
                        newRow(Resources2.StringTable.GetString2(308768)) = DateFormatting.FormatDate(detailRow.Item(Resources2.StringTable.GetString2(308772)), True, True, True) & Resources2.StringTable.GetString2(308776) & Format(CDate(detailRow.Item(Resources2.StringTable.GetString2(308780))), AppState.ShortTimePattern)
                        newRow(Resources2.StringTable.GetString2(308784)) = detailRow.Item(Resources2.StringTable.GetString2(308788))
                        ' The value is trimmed before it is stored.
                        newRow(Resources2.StringTable.GetString2(308792)) = detailRow.Item(Resources2.StringTable.GetString2(308796)).ToString.Trim()
                        newRow(Resources2.StringTable.GetString2(308800)) = detailRow.Item(Resources2.StringTable.GetString2(308804))
                        newRow(Resources2.StringTable.GetString2(308808)) = detailRow.Item(Resources2.StringTable.GetString2(308812))
                        newRow(Resources2.StringTable.GetString2(308816)) = detailRow.Item(Resources2.StringTable.GetString2(308820))
                        ' When this column is not blank, the output field joins two detail columns
                        ' with a resource separator; otherwise it takes a single column.
                        If (Not detailRow.Item(Resources2.StringTable.GetString2(308824)).ToString.Trim() = "") Then
                            newRow(Resources2.StringTable.GetString2(308828)) = detailRow.Item(Resources2.StringTable.GetString2(308832)) + Resources2.StringTable.GetString2(308836) & detailRow.Item(Resources2.StringTable.GetString2(308840))
                        Else
                            newRow(Resources2.StringTable.GetString2(308844)) = detailRow.Item(Resources2.StringTable.GetString2(308848))
                        End If

                        ' The amount is formatted with AppState.AmountFormat before it is stored.
                        newRow(Resources2.StringTable.GetString2(308852)) = Format(detailRow.Item(Resources2.StringTable.GetString2(308856)), AppState.AmountFormat)
                        Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308860)).Rows.Add(newRow)
                    Next

                Else
                    ' With no rows from the second filter but a description from the first, one
                    ' output row is added with the master value and the trimmed description.
                    If (Not firstDescription = "") Then
                        newRow = Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308864)).NewRow()
                        newRow.Item(Resources2.StringTable.GetString2(308868)) = masterRow.Item(Resources2.StringTable.GetString2(308872))
                        newRow.Item(Resources2.StringTable.GetString2(308876)) = firstDescription.ToString.Trim()
                        Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308880)).Rows.Add(newRow)
                    End If
                    ' Reset here so a total from the previous master row is not added into this
                    ' row's sum.
                    secondTotal = 0.0
                End If
                ' The account total is the sum of both filtered totals, formatted with the pattern
                ' in AppState.AmountFormat. For example, 120.5 and 30 give 150.5 before formatting.
                masterRow(Resources2.StringTable.GetString2(308884)) = Format(firstTotal + secondTotal, AppState.AmountFormat)
                ' Commits the edits to the master table after each row is updated.
                Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308888)).AcceptChanges()
            Next

            For Each findKey In dic.Keys
                ' Rows.Find looks rows up by the table's primary key, so the typed table must
                ' define one on the column used as the key.
                masterRow = Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308892)).Rows.Find(findKey)
                Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308896)).Rows.Remove(masterRow)
                Me.reportDataSet.Tables(Resources2.StringTable.GetString2(308900)).AcceptChanges()
            Next

        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308904), ex.Message, "")
        Finally
            If (Not dic Is Nothing) Then dic = Nothing
            If (Not dt Is Nothing) Then dt = Nothing
            If (Not dv Is Nothing) Then dv = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reruns LoadReport for the picker's date; the database is not queried again once dataLoaded
    ''' is true.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Me.LoadReport()
        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308908), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the report's remaining text objects and then lets the controller set its date fields
    ''' and footer. As in SetHeaderTexts, one failed step skips the ones after it.
    ''' </summary>
    Private Sub SetReportTexts()
        Try
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308912), Me.reportDoc).Text = Resources2.StringTable.GetString2(308916) & AppState.CompanyName & Resources2.StringTable.GetString2(308920)
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308924), Me.reportDoc).Text = Resources2.StringTable.GetString2(308928) & AppState.CompanyName & Resources2.StringTable.GetString2(308932)
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308936), Me.reportDoc).Text = Resources2.StringTable.GetString2(308940) & AppState.CompanyName & Resources2.StringTable.GetString2(308944)
            ' The printer queue is added to the application name only when AppState.IsPrinterReady
            ' is true.
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308948), Me.reportDoc).Text = IIf(AppState.IsPrinterReady, AppState.AppName & Resources2.StringTable.GetString2(308952) & AppState.PrinterQueue, AppState.AppName)
            ' The date is joined through VB's default Date-to-string conversion, so this text does
            ' not use the format in reportDateText.
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308956), Me.reportDoc).Text = Resources2.StringTable.GetString2(308960) & Me.dtpReportDate.Value
            Me.reportController.FindTextObject(Resources2.StringTable.GetString2(308964), Me.reportDoc).Text = AppState.DisabledMessage

            ' The controller sets the report's date fields using two names from the resource
            ' table.
            Me.reportController.SetReportDates(Me.reportDoc, Resources2.StringTable.GetString2(308968), Resources2.StringTable.GetString2(308972))

            Me.reportController.SetReportFooter(Me.reportDoc, Resources2.StringTable.GetString2(308976))
        Catch ex As Exception
            AppState.HandleError(formName & Resources2.StringTable.GetString2(308980), ex.Message, "")
        End Try
    End Sub
End Class
