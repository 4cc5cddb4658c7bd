' Builds and shows a Crystal report that summarizes rows returned by a SQL query over a chosen
' date range, with an optional category filter. On load the form limits both date pickers to the
' span from AppState.LastClosedDate to AppState.ReferenceDate, fills the category combo, loads two
' keyed lookup tables, creates the in-memory summary table and renders once. Each Show click
' re-reads the pickers and combo and renders again. ShowReport loads the report file, writes
' header and application text, calls FillSummary to query, compute percentages and an average, and
' merge rows into a typed dataset, then binds that dataset to the viewer. Each step reports its
' own errors to AppState.HandleError with a step-specific message instead of letting them
' propagate.
Option Strict Off
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms

Public Class BusinessSourceReportForm
    ''' <summary>
    ''' Prefix for every message passed to AppState.HandleError; each method appends its own
    ''' string-table entry so the handler can tell which step failed.
    ''' </summary>
    Private errorSource As String = Resources2.StringTable.GetString2(299308)
    Private controller As ReportController
    ''' <summary>
    ''' FillSummary replaces this on success and sets it to Nothing on failure, which ShowReport
    ''' checks before binding.
    ''' </summary>
    Private summaryDataSet As BusinessSourceSummaryDataSet
    Private reportDoc As ReportDocument
    ''' <summary>
    ''' Created once with the form and reused for every render; ShowReport sets its ReportSource
    ''' each time.
    ''' </summary>
    Private reportViewer As New CrystalReportViewer
    ''' <summary>
    ''' Category chosen in the combo; only a value above 0 adds a category filter to the query.
    ''' </summary>
    Private categoryId As Integer = 0
    ''' <summary>
    ''' Starts at the reference date so the field holds a value before Load; Load and btnShow_Click
    ''' overwrite both dates.
    ''' </summary>
    Private fromDate As String = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
    Private toDate As String = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
    ''' <summary>
    ''' Its columns are defined once by CreateSummaryTable; FillSummary clears and refills its rows
    ''' on every render.
    ''' </summary>
    Private summaryTable As DataTable
    ''' <summary>
    ''' Both lookups get a single-column primary key in their loaders, so Rows.Find can resolve ids
    ''' read from the summary query.
    ''' </summary>
    Private secondaryLookup As DataTable = Nothing
    Private primaryLookup As DataTable = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnShow.Click
        Try

            ' Picker values are formatted with the same flags as the field initializers, so the
            ' query always receives dates in one format.
            fromDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
            toDate = DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True)
            ' With Option Strict Off, SelectedValue is converted to Integer implicitly; a failed
            ' conversion lands in the catch below and no report is drawn.
            categoryId = cboBusinessSourceCategory.SelectedValue
            ShowReport()

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299312), ex.ToString, "")
        End Try
    End Sub

    Private Sub BusinessSourceReportForm_Load(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            Dim repository As New ReportRepository
            controller = New ReportController()
            reportDoc = New ReportDocument

            cboBusinessSourceCategory.Items.Clear()
            ' The items are cleared first, so nothing from an earlier load remains when the
            ' repository call receives the combo.
            repository.LogMessage(cboBusinessSourceCategory, False, True, False, False)

            ' Both pickers start at the reference date, so the first render covers that single
            ' day.
            With dtpFromDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            With dtpToDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With

            fromDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            toDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            categoryId = cboBusinessSourceCategory.SelectedValue

            ' Order matters: FillSummary resolves ids through both lookups and writes into
            ' summaryTable, so all three must exist before the first ShowReport.
            LoadPrimaryLookup()
            LoadSecondaryLookup()
            CreateSummaryTable()
            ShowReport()

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299316), ex.ToString, "")
        End Try
    End Sub

    Private Sub BusinessSourceReportForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The document is closed and disposed only when Load got far enough to create it.
        If reportDoc IsNot Nothing Then
            reportDoc.Close()
            reportDoc.Dispose()
        End If
    End Sub

    Private Sub ShowReport()
        ' The report file path is AppState.LicenseKey followed by a string-table entry.
        Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(299320)
        Try
            ' The file is reloaded on every render, so the text objects start fresh before the
            ' setters below write into them.
            reportDoc.Load(reportPath)
            SetReportHeader()
            SetApplicationInfo()
            ' FillSummary runs after the header text and before the footer; when it fails,
            ' summaryDataSet is Nothing and the method exits before the footer is set or any data
            ' is bound.
            FillSummary()
            If summaryDataSet Is Nothing Then Exit Sub
            SetReportFooterInfo()
            reportDoc.SetDataSource(summaryDataSet)

            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' Only when AppSettings.ShowParameters is set does the controller receive the report's
            ' name, the from-date and the document, and replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With controller
                    .ReportName = Resources2.StringTable.GetString2(299324)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = reportDoc
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If
            ' The viewer is added to the form before its ReportSource is set to the loaded
            ' document.
            Me.Controls.Add(reportViewer)
            reportViewer.ReportSource = reportDoc

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299328), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one query, copies each result row into summaryTable with ids translated through the
    ''' lookups, and keeps running totals. A second pass then fills three percentage columns,
    ''' because they need the finished totals. totalFirst adds two reader columns per row,
    ''' totalSecond one, grandTotal is their sum, and totalForAverage with countTotal gives the
    ''' average.
    ''' </summary>
    Private Sub FillSummary()
        Dim command As New SqlCommand
        Dim reader As SqlDataReader
        Dim totalFirst As Double
        Dim totalForAverage As Double
        Dim totalSecond As Double
        Dim grandTotal As Double
        Dim averageValue As Double
        Dim countTotal As Integer
        Dim secondaryRow As DataRow
        Dim primaryRow As DataRow
        Dim newRow As DataRow

        Dim rowIndex As Integer
        Dim sql As String = ""
        Dim categoryFilter As String = ""

        totalFirst = 0
        totalForAverage = 0
        totalSecond = 0
        grandTotal = 0
        averageValue = 0
        countTotal = 0
        Try
            ' With categoryId 0 the filter stays empty and every category in the date range is
            ' returned.
            If categoryId > 0 Then

                categoryFilter = Resources2.StringTable.GetString2(299332) & CStr(categoryId)

            Else

                categoryFilter = ""

            End If

            ' The query text is built by joining string-table fragments with the formatted dates
            ' and the optional filter.
            sql = Resources2.StringTable.GetString2(299336) & fromDate & Resources2.StringTable.GetString2(299340) & toDate & Resources2.StringTable.GetString2(299344) & categoryFilter & Resources2.StringTable.GetString2(299348)

            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                reader = .ExecuteReader
            End With

            ' Rows from the previous render are removed so totals and rows do not pile up across
            ' Show clicks.
            summaryTable.Rows.Clear()
            Do While reader.Read

                newRow = summaryTable.NewRow

                newRow.Item(Resources2.StringTable.GetString2(299352)) = reader.Item(Resources2.StringTable.GetString2(299356))

                ' A zero id gets a fixed string-table text; any other id is looked up by key after
                ' ToString, so its text matches the key column's values.
                If reader.Item(Resources2.StringTable.GetString2(299360)) = 0 Then

                    newRow.Item(Resources2.StringTable.GetString2(299364)) = Resources2.StringTable.GetString2(299368)

                Else

                    primaryRow = primaryLookup.Rows.Find(reader.Item(Resources2.StringTable.GetString2(299372)).ToString)
                    newRow.Item(Resources2.StringTable.GetString2(299376)) = primaryRow.Item(Resources2.StringTable.GetString2(299380))
                    primaryRow = Nothing

                End If

                newRow.Item(Resources2.StringTable.GetString2(299384)) = reader.Item(Resources2.StringTable.GetString2(299388))

                ' Same zero-or-lookup rule as above, applied to the secondary lookup.
                If reader.Item(Resources2.StringTable.GetString2(299392)) = 0 Then

                    newRow.Item(Resources2.StringTable.GetString2(299396)) = Resources2.StringTable.GetString2(299400)
                Else

                    secondaryRow = secondaryLookup.Rows.Find(reader.Item(Resources2.StringTable.GetString2(299404)).ToString)
                    newRow.Item(Resources2.StringTable.GetString2(299408)) = secondaryRow.Item(Resources2.StringTable.GetString2(299412))
                    secondaryRow = Nothing
                End If

                newRow.Item(Resources2.StringTable.GetString2(299416)) = Format(reader.Item(Resources2.StringTable.GetString2(299420)), Resources2.StringTable.GetString2(299424))
                newRow.Item(Resources2.StringTable.GetString2(299428)) = reader.Item(Resources2.StringTable.GetString2(299432))
                ' Val returns Double, so this ratio of two reader columns is a floating-point
                ' division.
                newRow.Item(Resources2.StringTable.GetString2(299436)) = Val(reader.Item(Resources2.StringTable.GetString2(299440))) / Val(reader.Item(Resources2.StringTable.GetString2(299444)))
                ' This and the other zero columns are placeholders that the percentage pass below
                ' overwrites.
                newRow.Item(Resources2.StringTable.GetString2(299448)) = 0
                newRow.Item(Resources2.StringTable.GetString2(299452)) = reader.Item(Resources2.StringTable.GetString2(299456))
                newRow.Item(Resources2.StringTable.GetString2(299460)) = 0
                ' Sum of three reader columns, each passed through Val.
                newRow.Item(Resources2.StringTable.GetString2(299464)) = Val(reader.Item(Resources2.StringTable.GetString2(299468))) + Val(reader.Item(Resources2.StringTable.GetString2(299472))) + Val(reader.Item(Resources2.StringTable.GetString2(299476)))
                newRow.Item(Resources2.StringTable.GetString2(299480)) = 0
                newRow.Item(Resources2.StringTable.GetString2(299484)) = Format(reader.Item(Resources2.StringTable.GetString2(299488)), AppState.AmountFormat)

                summaryTable.Rows.Add(newRow)

                ' A row whose two columns hold 30 and 20 adds 50 to totalFirst.
                totalFirst = totalFirst + Val(reader.Item(Resources2.StringTable.GetString2(299492))) + Val(reader.Item(Resources2.StringTable.GetString2(299496)))

                totalForAverage = totalForAverage + Val(reader.Item(Resources2.StringTable.GetString2(299500)))

                totalSecond = totalSecond + Val(reader.Item(Resources2.StringTable.GetString2(299504)))

                ' The count is added as a Double through Val and converted back to Integer after
                ' each row.
                countTotal = CType((countTotal + Val(reader.Item(Resources2.StringTable.GetString2(299508)))), Integer)

            Loop

            grandTotal = totalFirst + totalSecond

            ' Per-row shares of each total: a row whose two columns sum to 50 with totalFirst at
            ' 200 gets 25. A total of zero gives 0 instead of a division.
            For rowIndex = 0 To summaryTable.Rows.Count - 1

                summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299512)) = IIf(totalFirst = 0, 0, Val(Val(summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299516)) + Val(summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299520)))) * 100 / totalFirst))

                summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299524)) = IIf(totalSecond = 0, 0, Val(Val(summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299528))) * 100 / totalSecond))

                summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299532)) = IIf(grandTotal = 0, 0, Val(Val(summaryTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(299536))) * 100 / grandTotal))

                ' Commits each row's percentage edits right away, so the rows stay unchanged when
                ' merged below.
                summaryTable.AcceptChanges()

            Next

            ' For example, totalForAverage 900 over countTotal 3 gives 300; with no counted rows
            ' the average is 0.
            averageValue = IIf(countTotal = 0, 0, totalForAverage / countTotal)
            ' The average goes into a report text object rather than into the dataset.
            controller.FindTextObject(Resources2.StringTable.GetString2(299540), reportDoc).Text = Format(averageValue, AppState.AmountFormat)

            summaryDataSet = New BusinessSourceSummaryDataSet
            ' A new typed dataset is built on each render and summaryTable's rows are merged into
            ' its Summary table with preserveChanges set.
            summaryDataSet.Summary.Merge(summaryTable, True)

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299544), ex.ToString, "")
            ' Nothing here is the signal ShowReport checks to skip binding.
            summaryDataSet = Nothing
        Finally
            ' The reader is closed so the shared AppState connection is free for later commands.
            If reader IsNot Nothing Then reader.Close()
            command.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills a fresh table from a fixed query on the shared connection and keys it on one column,
    ''' so FillSummary can find rows by id. A new table replaces any earlier one on each call.
    ''' </summary>
    Private Sub LoadSecondaryLookup()
        Dim sql As String = ""
        Dim adapter As SqlDataAdapter = Nothing
        secondaryLookup = New DataTable
        Try
            sql = Resources2.StringTable.GetString2(299548)
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(secondaryLookup)
            secondaryLookup.PrimaryKey = {secondaryLookup.Columns(Resources2.StringTable.GetString2(299552))}

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299556), ex.ToString, "")

        Finally
            adapter.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Same approach as LoadSecondaryLookup, for the table FillSummary uses on the first id column.
    ''' </summary>
    Private Sub LoadPrimaryLookup()
        Dim sql As String = ""
        Dim adapter As SqlDataAdapter = Nothing
        primaryLookup = New DataTable

        Try
            sql = Resources2.StringTable.GetString2(299560)
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(primaryLookup)
            primaryLookup.PrimaryKey = {primaryLookup.Columns(Resources2.StringTable.GetString2(299564))}

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299568), ex.ToString, "")

        Finally
            adapter.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Builds a new summaryTable with thirteen columns; the two added without a type take the
    ''' DataColumn default of String, and the rest use types resolved by name from the string table.
    ''' </summary>
    Private Sub CreateSummaryTable()
        Dim table As DataTable

        Try
            summaryTable = New DataTable
            table = summaryTable
            With table
                .Columns.Clear()
                .Columns.Add(Resources2.StringTable.GetString2(299572), Type.GetType(Resources2.StringTable.GetString2(299576)))
                .Columns.Add(Resources2.StringTable.GetString2(299580))
                .Columns.Add(Resources2.StringTable.GetString2(299584), Type.GetType(Resources2.StringTable.GetString2(299588)))
                .Columns.Add(Resources2.StringTable.GetString2(299592))
                .Columns.Add(Resources2.StringTable.GetString2(299596), Type.GetType(Resources2.StringTable.GetString2(299600)))
                .Columns.Add(Resources2.StringTable.GetString2(299604), Type.GetType(Resources2.StringTable.GetString2(299608)))
                .Columns.Add(Resources2.StringTable.GetString2(299612), Type.GetType(Resources2.StringTable.GetString2(299616)))
                .Columns.Add(Resources2.StringTable.GetString2(299620), Type.GetType(Resources2.StringTable.GetString2(299624)))
                .Columns.Add(Resources2.StringTable.GetString2(299628), Type.GetType(Resources2.StringTable.GetString2(299632)))
                .Columns.Add(Resources2.StringTable.GetString2(299636), Type.GetType(Resources2.StringTable.GetString2(299640)))
                .Columns.Add(Resources2.StringTable.GetString2(299644), Type.GetType(Resources2.StringTable.GetString2(299648)))
                .Columns.Add(Resources2.StringTable.GetString2(299652), Type.GetType(Resources2.StringTable.GetString2(299656)))
                .Columns.Add(Resources2.StringTable.GetString2(299660), Type.GetType(Resources2.StringTable.GetString2(299664)))
            End With

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299668), ex.ToString, "")

        End Try
    End Sub

    ''' <summary>
    ''' Fills report text objects, found by name through the controller, with the date range
    ''' (formatted again with different flags), the header text, current user, contact info and
    ''' current module.
    ''' </summary>
    Private Sub SetReportHeader()
        Try
            controller.FindTextObject(Resources2.StringTable.GetString2(299672), reportDoc).Text = Resources2.StringTable.GetString2(299676) & DateFormatting.FormatDate(fromDate, True, True, True) & Resources2.StringTable.GetString2(299680) & DateFormatting.FormatDate(toDate, True, True, True)
            controller.FindTextObject(Resources2.StringTable.GetString2(299684), reportDoc).Text = AppState.headerText1
            controller.FindTextObject(Resources2.StringTable.GetString2(299688), reportDoc).Text = AppState.CurrentUser
            controller.FindTextObject(Resources2.StringTable.GetString2(299692), reportDoc).Text = AppState.ContactInfo
            controller.FindTextObject(Resources2.StringTable.GetString2(299696), reportDoc).Text = AppState.CurrentModule

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299700), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after FillSummary succeeds and sets the message text, the report dates and the
    ''' footer through the controller.
    ''' </summary>
    Private Sub SetReportFooterInfo()
        Try
            controller.FindTextObject(Resources2.StringTable.GetString2(299704), reportDoc).Text = AppState.DisabledMessage
            controller.SetReportDates(reportDoc, Resources2.StringTable.GetString2(299708), Resources2.StringTable.GetString2(299712))
            controller.SetReportFooter(reportDoc, Resources2.StringTable.GetString2(299716))

        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299720), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both texts get defaults before the Try, so they hold a value even when a later step fails.
    ''' </summary>
    Private Sub SetApplicationInfo()
        Dim fileInfoText As String
        Dim titleText As String = AppState.AppName & Resources2.StringTable.GetString2(299724)
        fileInfoText = Resources2.StringTable.GetString2(299728)
        Try
            titleText = AppState.AppName & Resources2.StringTable.GetString2(299732)
            ' Shows the export file name when it is not empty, and a fixed string-table text
            ' otherwise.
            controller.FindTextObject(Resources2.StringTable.GetString2(299736), reportDoc).Text = IIf(Len(AppState.ExportFileName) > 0, AppState.ExportFileName, Resources2.StringTable.GetString2(299740))
            ' A non-empty import file name is shown after a string-table prefix; an empty one is
            ' replaced by fixed text.
            fileInfoText = IIf(Len(AppState.ImportFileName) > 0, Resources2.StringTable.GetString2(299744) & AppState.ImportFileName, Resources2.StringTable.GetString2(299748))
            controller.FindTextObject(Resources2.StringTable.GetString2(299752), reportDoc).Text = titleText
            controller.FindTextObject(Resources2.StringTable.GetString2(299756), reportDoc).Text = AppState.AppName & Resources2.StringTable.GetString2(299760)
            controller.FindTextObject(Resources2.StringTable.GetString2(299764), reportDoc).Text = fileInfoText


        Catch ex As Exception
            AppState.HandleError(errorSource & Resources2.StringTable.GetString2(299768), ex.ToString, "")
        End Try
    End Sub

End Class
