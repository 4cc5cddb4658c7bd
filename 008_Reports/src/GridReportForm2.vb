' Turns the rows of a KryptonDataGridView into a Crystal report shown in a modal dialog.
' ShowGridReport stores the grid and a flag, then opens the form. Form_Load creates the
' controller, docks and adds the viewer, and calls LoadReport. LoadReport loads a fresh dataset
' and document and fills the header, footer and printer text. It hides or shows a set of field,
' text and line objects according to the check buttons on the default ReservationSearchForm.
' FillDataSet then copies every grid row into the Details table before the document is bound to
' the viewer.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class GridReportForm2
    Private fName As String = Resources2.StringTable.GetString2(297156)
    ''' <summary>
    ''' Replaced by a new instance on each LoadReport call; FillDataSet writes into its Details
    ''' table.
    ''' </summary>
    Private ds As ReportData3
    Private rptDocument As ReportDocument
    Private rptViewer As CrystalReportViewer = New CrystalReportViewer
    Private rptController As ReportController
    ''' <summary>
    ''' Supplied by the caller and only read here, cell by cell, in FillDataSet.
    ''' </summary>
    Private grid As KryptonDataGridView
    Private dtBatchSum As DataTable
    ''' <summary>
    ''' Chooses which grid column feeds which report item in FillDataSet.
    ''' </summary>
    Private isBackgroundTransDetl As Boolean = False


    ''' <summary>
    ''' The parameter named e is the grid, not event arguments. Both fields must be set before
    ''' ShowDialog, because Form_Load runs LoadReport inside that call.
    ''' </summary>
    Public Sub ShowGridReport(ByVal e As KryptonDataGridView, ByVal BackgroundTransDetl As Boolean)
        Try
            grid = e
            isBackgroundTransDetl = BackgroundTransDetl
            ShowDialog()
        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297164), ex.Message, "")
        End Try
    End Sub

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        rptController = Nothing
        ds = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        rptViewer = Nothing
    End Sub

    ''' <summary>
    ''' Docks and adds the viewer before LoadReport; LoadReport repeats the docking, adds the viewer
    ''' again and sets its ReportSource.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            rptController = New ReportController
            With rptViewer
                .Dock = System.Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Controls.Add(rptViewer)

            LoadReport()

        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297160), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public, but it relies on rptController from Form_Load and grid from ShowGridReport. If
    ''' either is Nothing, the resulting exception goes to the general catch. Each call creates a
    ''' new dataset and a new document.
    ''' </summary>
    Public Sub LoadReport()
        Dim sqlString As String = ""
        Dim fullName As String = ""
        Dim donorID As String = ""
        Dim acctNum As String = ""
        Dim dateSummaryRemitNB As String = ""
        Dim amount As String = ""
        Dim transTypeName As String = ""
        Dim reportPath As String = ""

        Try

            ' As in the date report, AppState.LicenseKey plus a string-table suffix names the
            ' report file.
            reportPath = AppState.LicenseKey & Resources2.StringTable.GetString2(297168)
            ds = New ReportData3
            rptDocument = New ReportDocument
            rptDocument.Load(reportPath)

            'Report Header Info
            With rptController
                ' If the printer is not ready, one field, one text and two drawing objects are
                ' hidden, and another text and field are each widened to 2000. If it is ready,
                ' only the printer-queue text is filled in.
                If Not AppState.IsPrinterReady Then
                    .FindFieldObject(Resources2.StringTable.GetString2(297172), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindTextObject(Resources2.StringTable.GetString2(297176), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindDrawingObject(Resources2.StringTable.GetString2(297180), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindDrawingObject(Resources2.StringTable.GetString2(297184), rptDocument).ObjectFormat.EnableSuppress = True
                    .FindTextObject(Resources2.StringTable.GetString2(297188), rptDocument).Width = 2000
                    .FindFieldObject(Resources2.StringTable.GetString2(297192), rptDocument).Width = 2000
                Else
                    .FindTextObject(Resources2.StringTable.GetString2(297196), rptDocument).Text = AppState.PrinterQueue
                End If

                'Report Header Info
                .FindTextObject(Resources2.StringTable.GetString2(297200), rptDocument).Text = AppState.headerText1
                .FindTextObject(Resources2.StringTable.GetString2(297204), rptDocument).Text = AppState.CurrentUser
                .FindTextObject(Resources2.StringTable.GetString2(297208), rptDocument).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(297212), rptDocument).Text = AppState.CurrentModule

                'Report Footer Info
                .FindTextObject(Resources2.StringTable.GetString2(297216), rptDocument).Text = AppState.DisabledMessage
                .FindTextObject(Resources2.StringTable.GetString2(297220), rptDocument).Text = AppState.MessageTokenOne
                .FindTextObject(Resources2.StringTable.GetString2(297224), rptDocument).Text = Resources2.StringTable.GetString2(297228).Replace(Resources2.StringTable.GetString2(297232), AppState.AppName)
                .FindTextObject(Resources2.StringTable.GetString2(297236), rptDocument).Text = AppState.FooterText

            End With

            'Repeating sections
            rptController.SetReportFooter(rptDocument, Resources2.StringTable.GetString2(297240))
            ' Footer and date sections are set before the data-dependent branches; these calls use
            ' only the document, not ds.
            rptController.SetReportDates(rptDocument, Resources2.StringTable.GetString2(297244), Resources2.StringTable.GetString2(297248))

            sqlString = Resources2.StringTable.GetString2(297252)
            fullName = Resources2.StringTable.GetString2(297256)

            'Show Delete/Include option section (only show if trans reject)
            If My.Forms.ReservationSearchForm.chkbtnActive.Checked Then
                ' Active takes precedence when both check buttons are checked. Both are read from
                ' the default instance of ReservationSearchForm, which My.Forms creates if none
                ' exists; in that case the buttons hold their initial state. Only this branch sets
                ' transTypeName.
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297260), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297264), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindTextObject(Resources2.StringTable.GetString2(297268), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindTextObject(Resources2.StringTable.GetString2(297272), rptDocument).ObjectFormat.EnableSuppress = True

                rptController.FindLineObject(Resources2.StringTable.GetString2(297276), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297280), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297284), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297288), rptDocument).ObjectFormat.EnableSuppress = True
                transTypeName = Resources2.StringTable.GetString2(297292)

            ElseIf My.Forms.ReservationSearchForm.chkbtnCancelled.Checked Then
                ' With Cancelled checked and Active not, suppression is turned off explicitly, so
                ' these objects show even if the report file suppresses them by default.
                ' transTypeName stays empty on this path.
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297296), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297300), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindTextObject(Resources2.StringTable.GetString2(297304), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindTextObject(Resources2.StringTable.GetString2(297308), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindLineObject(Resources2.StringTable.GetString2(297312), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindLineObject(Resources2.StringTable.GetString2(297316), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindLineObject(Resources2.StringTable.GetString2(297320), rptDocument).ObjectFormat.EnableSuppress = False
                rptController.FindLineObject(Resources2.StringTable.GetString2(297324), rptDocument).ObjectFormat.EnableSuppress = False

            Else
                ' If neither button is checked, four field and text objects and four lines are
                ' hidden.
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297328), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindFieldObject(Resources2.StringTable.GetString2(297332), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindTextObject(Resources2.StringTable.GetString2(297336), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindTextObject(Resources2.StringTable.GetString2(297340), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297344), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297348), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297352), rptDocument).ObjectFormat.EnableSuppress = True
                rptController.FindLineObject(Resources2.StringTable.GetString2(297356), rptDocument).ObjectFormat.EnableSuppress = True
            End If

            'get the data
            FillDataSet()

            'commit the dataset to the report
            rptDocument.SetDataSource(ds)

            'Initialize Crystal report viewer
            With rptViewer
                .Dock = System.Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The toolbar's report date comes from AppState.ReferenceDate, because this form has
            ' no date picker.
            If AppSettings.ShowParameters Then
                rptController.ReportName = Resources2.StringTable.GetString2(297360)
                rptController.ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                rptController.ReportKind = 1
                rptController.ReportDocument = rptDocument
                rptController.ReplaceToolbarButtons(rptViewer)
            End If

            Me.Controls.Add(rptViewer)
            ' Binding happens only when every earlier step succeeded; an exception skips it and is
            ' reported below.
            rptViewer.ReportSource = rptDocument

        Catch exSql As SqlException
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297364), exSql.Message, "")
        Catch ex As Exception
            ' Errors are reported with this form's prefix and not rethrown, so the dialog stays
            ' open without a newly bound report.
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297368), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies each grid row into Details in row-index order. An empty grid skips the loop and
    ''' leaves Details empty, so the report shows no detail rows.
    ''' </summary>
    Private Sub FillDataSet()

        Dim summaryDetailRow As DataRow
        Dim index As Integer

        Try

            dtBatchSum = New ReportData3.ReportDataTable


            'init dataset
            ds.Details.Clear()

            'For each row in the grid create a row in the dataset
            For index = 0 To grid.Rows.Count - 1
                ' NewRow returns a row with the Details schema that is not yet in the table; it
                ' joins only at Rows.Add, so a row whose copying throws is never added.
                summaryDetailRow = ds.Details.NewRow
                ' Cells are looked up by column name; a name missing from the grid throws, which
                ' ends the loop.
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297372)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297376)).Value
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297380)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297384)).Value
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297388)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297392)).Value

                summaryDetailRow.Item(Resources2.StringTable.GetString2(297396)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297400)).Value
                ' Two cells joined with a string-table separator. ToString is called on each
                ' value, so a Value of Nothing throws here, while DBNull becomes an empty string.
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297404)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297408)).Value.ToString + Resources2.StringTable.GetString2(297412) + grid.Rows(index).Cells(Resources2.StringTable.GetString2(297416)).Value.ToString

                'if BackgroundTransDetl - use 1st/Last Name else  company/Entity string
                If isBackgroundTransDetl Then
                    ' With the flag set, one grid column fills one report item; otherwise a
                    ' different column fills a different item, and the other item keeps its NewRow
                    ' default.
                    summaryDetailRow.Item(Resources2.StringTable.GetString2(297420)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297424)).Value
                Else
                    summaryDetailRow.Item(Resources2.StringTable.GetString2(297428)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297432)).Value
                End If


                summaryDetailRow.Item(Resources2.StringTable.GetString2(297436)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297440)).Value

                summaryDetailRow.Item(Resources2.StringTable.GetString2(297444)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297448)).Value
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297452)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297456)).Value

                ' Set to an empty string on every row, whatever the grid holds.
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297460)) = ""

                If Not IsDBNull(grid.Rows(index).Cells(Resources2.StringTable.GetString2(297464)).Value) Then


                    ' Compared as an Object at run time. A value such as 5 copies both cells
                    ' below, while 0 or -3 leaves both items at their NewRow defaults, as a DBNull
                    ' cell does through the outer check.
                    If grid.Rows(index).Cells(Resources2.StringTable.GetString2(297468)).Value > 0 Then
                        summaryDetailRow.Item(Resources2.StringTable.GetString2(297472)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297476)).Value
                        summaryDetailRow.Item(Resources2.StringTable.GetString2(297480)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297484)).Value
                    End If


                End If
                summaryDetailRow.Item(Resources2.StringTable.GetString2(297488)) = grid.Rows(index).Cells(Resources2.StringTable.GetString2(297492)).Value

                ' Rows are added in grid row-index order, so the report lists them in that order.
                ds.Details.Rows.Add(summaryDetailRow)

            Next index


        Catch exSql As SqlException
            ' Errors are reported and not rethrown. Rows added before the failure stay in Details,
            ' and LoadReport still binds them.
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297496), exSql.Message, "")
        Catch ex As Exception
            AppState.HandleError(fName & Resources2.StringTable.GetString2(297500), ex.Message, "")
        End Try

    End Sub

End Class
