Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms

Public Class DailyReportForm4

    ''' <summary>
    ''' Prefix of every error title passed to AppState.HandleError in this form; each catch block
    ''' appends its own string table text to it.
    ''' </summary>
    Private formTitle As String = "Analitik Cari(Specoded) - "

    ''' <summary>
    ''' Created once in the Load handler and reused by every Show click. Each fill method clears its
    ''' target table first, so rows from an earlier date do not pile up.
    ''' </summary>
    Private reportData As DailyOtherChargeSummary
    ''' <summary>
    ''' Holds only the report currently shown. btnShow_Click closes and disposes it before building
    ''' the next one, and the FormClosed handler does the same for the last one.
    ''' </summary>
    Private report As ReportDocument

    ''' <summary>
    ''' One viewer instance serves the whole life of the form; each Show click only swaps its
    ''' ReportSource and docks and adds it again.
    ''' </summary>
    Private viewer As New CrystalReportViewer

    ''' <summary>
    ''' Created in the Load handler. It finds text objects in the loaded report and, when
    ''' AppSettings.ShowParameters is True, replaces the viewer's toolbar buttons.
    ''' </summary>
    Private reportController As ReportController

    Public Sub New()

        ' Bu çağrı Windows Form Designer tarafından gereklidir.
        InitializeComponent()

        ' InitializeComponent() çağrısından sonra Initialize eklenir.

    End Sub
    ''' <summary>
    ''' Releases the form's references when it closes. The report is closed and disposed only if one
    ''' was created, which a failure in Load before the first Show can prevent.
    ''' </summary>
    Private Sub DailyReportForm4_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        reportData = Nothing
        viewer = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        reportController = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the form and then shows the report for the default date by calling btnShow_Click
    ''' directly, passing on its own sender and event args.
    ''' </summary>
    Private Sub DailyReportForm4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try

            ' Borrows the icon of TapeChartForm through My.Forms, which creates that form's
            ' default instance if it does not exist yet.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = Resources2.StringTable.GetString2(309016)

            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The picker is limited to the range from AppState.LastClosedDate to
                ' AppState.ReferenceDate and starts at ReferenceDate. If ReferenceDate were
                ' earlier than LastClosedDate, setting MaxDate would throw. The Catch below would
                ' report it, and the first report would not be shown.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            ' Both objects must exist before the btnShow_Click call below, since the fill methods
            ' write into reportData and the Show handler uses reportController.
            reportData = New DailyOtherChargeSummary
            reportController = New ReportController

            ' Runs the first query and display immediately, so the form opens with the report for
            ' ReferenceDate instead of an empty viewer.
            btnShow_Click(sender, e)

        Catch ex As Exception
            ' Failures in the setup steps above end up here as a titled error message.
            ' btnShow_Click catches its own errors, so those are reported there and not here.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(309020), ex.Message, "")
        End Try
        
    End Sub

    ''' <summary>
    ''' Rebuilds the report for the date in dtpDate. The previous document is released first, and
    ''' AppState.IsUtc picks which of two report files is loaded. Its text objects are filled from
    ''' AppState and the picked date, and the matching fill method binds the data. After that the
    ''' viewer is placed on the form and, optionally, its toolbar is customised through
    ''' reportController.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click

        Try
            ' The viewer's source is cleared before the old document is closed and disposed, so
            ' the viewer does not keep pointing at a disposed report. If anything below fails, the
            ' viewer stays empty.
            If report IsNot Nothing Then
                viewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            ' The IsUtc flag picks the report file, the text object names and the fill method.
            ' Otherwise the two branches follow the same steps, so a change made to one branch has
            ' a counterpart in the other.
            If Not (AppState.IsUtc) Then

                ' The report file path is AppState.LicenseKey with a string table suffix appended.
                ' Nothing is inserted between them, so any separator must already be part of one
                ' of the two pieces.
                Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(309024)
                report = New ReportDocument
                report.Load(reportPath)
                With reportController
                    ' Text is set directly on whatever FindTextObject returns, with no check in
                    ' between.
                    .FindTextObject(Resources2.StringTable.GetString2(309028), report).Text = AppState.headerText1
                    .FindTextObject(Resources2.StringTable.GetString2(309032), report).Text = AppState.CurrentUser
                    .FindTextObject(Resources2.StringTable.GetString2(309036), report).Text = AppState.ContactInfo
                    .FindTextObject(Resources2.StringTable.GetString2(309040), report).Text = AppState.CurrentModule
                    .FindTextObject(Resources2.StringTable.GetString2(309044), report).Text = AppState.DisabledMessage
                    .FindTextObject(Resources2.StringTable.GetString2(309048), report).Text = AppState.AppName & Resources2.StringTable.GetString2(309052) & AppState.AppName & Resources2.StringTable.GetString2(309056)
                    ' dtpDate.Value is a Date assigned to a String property, so it is turned into
                    ' text by VB's default Date conversion for the current culture.
                    ' AppState.dateFormat plays no part here.
                    .FindTextObject(Resources2.StringTable.GetString2(309060), report).Text = dtpDate.Value
                    .FindTextObject(Resources2.StringTable.GetString2(309064), report).Text = AppState.ImportFileName
                    .SetReportFooter(report, Resources2.StringTable.GetString2(309068))
                    .SetReportDates(report, Resources2.StringTable.GetString2(309072), Resources2.StringTable.GetString2(309076))
                End With

                ' FillSummaryData runs the query and, if it succeeds, binds reportData to this
                ' report and the report to the viewer.
                FillSummaryData()

            Else

                Dim reportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(309080)
                report = New ReportDocument
                report.Load(reportPath)
                With reportController
                    .FindTextObject(Resources2.StringTable.GetString2(309084), report).Text = AppState.headerText1
                    .FindTextObject(Resources2.StringTable.GetString2(309088), report).Text = AppState.CurrentUser
                    .FindTextObject(Resources2.StringTable.GetString2(309092), report).Text = AppState.ContactInfo
                    .FindTextObject(Resources2.StringTable.GetString2(309096), report).Text = AppState.CurrentModule
                    .FindTextObject(Resources2.StringTable.GetString2(309100), report).Text = AppState.DisabledMessage
                    .FindTextObject(Resources2.StringTable.GetString2(309104), report).Text = AppState.AppName & Resources2.StringTable.GetString2(309108) & AppState.AppName & Resources2.StringTable.GetString2(309112)
                    .FindTextObject(Resources2.StringTable.GetString2(309116), report).Text = dtpDate.Value
                    .FindTextObject(Resources2.StringTable.GetString2(309120), report).Text = AppState.ImportFileName
                    .SetReportFooter(report, Resources2.StringTable.GetString2(309124))
                    .SetReportDates(report, Resources2.StringTable.GetString2(309128), Resources2.StringTable.GetString2(309132))
                End With

                ' FillDetailData runs its own query and binds the result to this report the same
                ' way.
                FillDetailData()

            End If

            ' The same viewer is docked, configured and added on every click; only its
            ' ReportSource, set inside the fill methods, differs from one date to the next.
            With viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(viewer)

            ' When the setting is on, reportController gets the report name, the picked date and
            ' the current document before it replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters = True Then

                With reportController
                    .ReportName = Resources2.StringTable.GetString2(309136)
                    ' The date goes through the same CStr and DateFormatting.FormatDate call as
                    ' the SQL parameter in the fill methods, so the toolbar and the query see the
                    ' same text.
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = report
                    .ReplaceToolbarButtons(viewer)
                End With

            End If
        Catch ex As Exception
            ' Failures while loading the report file or setting its text objects land here. Errors
            ' inside the fill methods are caught and reported by those methods themselves.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(309140), ex.Message, "")
        End Try
      
    End Sub

    ''' <summary>
    ''' Fills a table of reportData from one query for the picked date and binds it to the report.
    ''' Rows are read in order and written one step behind: each input row is held in local
    ''' variables and written out when the next row arrives. UnitPrice carries a running total of
    ''' two columns per unit code. The last input row writes both the held row and itself.
    ''' </summary>
    Private Sub FillSummaryData()

        Dim unitName As String = ""
        Dim ownerName As String = ""
        Dim query As String = ""

        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim adapter As SqlDataAdapter = Nothing
        Dim resultTable As New DataTable

        Try

            query = Resources2.StringTable.GetString2(309144)
            query += Resources2.StringTable.GetString2(309148)
            query += Resources2.StringTable.GetString2(309152)
            query += Resources2.StringTable.GetString2(309156)
            query += Resources2.StringTable.GetString2(309160)
            ' The five parts are joined first and then wrapped with a leading and a trailing
            ' string. The order of these appends is the order of the text in the final query.
            query = Resources2.StringTable.GetString2(309164) & query & Resources2.StringTable.GetString2(309168)

            adapter = New SqlDataAdapter
            ' The command uses the shared AppState.DbConnection. SqlDataAdapter.Fill opens the
            ' connection if it is closed and closes it again afterwards, and leaves it as it is if
            ' it is already open.
            adapter.SelectCommand = New SqlCommand(query, AppState.DbConnection)
            With adapter.SelectCommand.Parameters
                .Clear()
                ' The date is passed as text from DateFormatting.FormatDate, so AddWithValue sends
                ' it as a string parameter, not as a date.
                .AddWithValue(Resources2.StringTable.GetString2(309172), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            End With
            ' All rows are loaded into resultTable before any processing. The loop below compares
            ' each row only with the one before it, so rows of one unit code are grouped only
            ' where the query returns them next to each other.
            adapter.Fill(resultTable)

            ' Clears rows left by an earlier Show click on the same reportData, so an empty result
            ' binds a report with no rows.
            reportData.TableCollection(Resources2.StringTable.GetString2(309176)).Rows.Clear()

            ' Running state for the loop: unitcode, unitName, ownerName, Debit and Alacak hold the
            ' previous input row, UnitPrice holds the running total for its unit code, and flag
            ' stays True until the first row has been read. quntity is not changed anywhere in
            ' this method, so every row written from it gets 0.
            Dim UnitPrice = 0.0
            Dim unitcode = 0
            Dim quntity = 0
            Dim Debit = 0.0
            Dim Alacak = 0.0
            Dim flag As Boolean = True
            ' This first NewRow is replaced at the top of every pass and is never added to the
            ' table.
            Dim oRow As DataRow = reportData.TableCollection(Resources2.StringTable.GetString2(309180)).NewRow

            For i As Integer = 0 To resultTable.Rows.Count - 1

                ' A fresh row is made on each pass. A row that is not added before the next pass,
                ' as in the first-row branch, is simply dropped.
                oRow = reportData.TableCollection(Resources2.StringTable.GetString2(309184)).NewRow

                Dim dr As DataRow = resultTable.Rows(i)

                ' flag is True only on the first pass, so this branch handles the first input row.
                If flag = True Then

                    ' A result of exactly one row is copied straight across, with the seventh
                    ' target set to the sum of two source columns, and nothing is held.
                    If i = resultTable.Rows.Count - 1 Then
                        'bir kere girer
                        oRow(Resources2.StringTable.GetString2(309188)) = dr(Resources2.StringTable.GetString2(309192))
                        oRow(Resources2.StringTable.GetString2(309196)) = dr(Resources2.StringTable.GetString2(309200))
                        oRow(Resources2.StringTable.GetString2(309204)) = dr(Resources2.StringTable.GetString2(309208))
                        oRow(Resources2.StringTable.GetString2(309212)) = dr(Resources2.StringTable.GetString2(309216))
                        oRow(Resources2.StringTable.GetString2(309220)) = dr(Resources2.StringTable.GetString2(309224))
                        oRow(Resources2.StringTable.GetString2(309228)) = dr(Resources2.StringTable.GetString2(309232))
                        oRow(Resources2.StringTable.GetString2(309236)) = dr(Resources2.StringTable.GetString2(309240)) + dr(Resources2.StringTable.GetString2(309244))

                        reportData.TableCollection(Resources2.StringTable.GetString2(309248)).Rows.Add(oRow)

                    Else

                        ' With more rows to come, the first row is not written yet. Its values are
                        ' held, and UnitPrice starts at the sum of its two columns; if they hold
                        ' 10 and 5, UnitPrice starts at 15.
                        unitcode = dr(Resources2.StringTable.GetString2(309252))
                        ' unitName and ownerName are Strings, and VB cannot convert DBNull to
                        ' String, so a null in these columns throws and is reported by the Catch
                        ' at the end.
                        unitName = dr(Resources2.StringTable.GetString2(309256))
                        ownerName = dr(Resources2.StringTable.GetString2(309260))

                        Debit = dr(Resources2.StringTable.GetString2(309264))
                        Alacak = dr(Resources2.StringTable.GetString2(309268))
                        UnitPrice = CDbl(dr(Resources2.StringTable.GetString2(309272)) + dr(Resources2.StringTable.GetString2(309276)))
                        flag = False
                    End If

                Else
                    ' The unit code is converted through its text form, so a number and a numeric
                    ' string compare alike. A DBNull code gives empty text, which CInt rejects,
                    ' and the error ends the loop through the Catch.
                    If CInt(dr(Resources2.StringTable.GetString2(309280)).ToString) = unitcode Then

                        'birden fazla ay varsa
                        If i = resultTable.Rows.Count - 1 Then
                            ' Only this comparison decides whether the held row gets UnitPrice
                            ' before it is written; without it the held row keeps the value NewRow
                            ' gave that column.
                            If CInt(dr(Resources2.StringTable.GetString2(309284)).ToString) <> unitcode Then
                                oRow(Resources2.StringTable.GetString2(309288)) = UnitPrice
                            End If

                            ' On the last row of a same-code run, the held row is written first. A
                            ' second row is then built from the current input row and added after
                            ' the If block, so the final two input rows both appear.
                            oRow(Resources2.StringTable.GetString2(309292)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309296)) = quntity
                            oRow(Resources2.StringTable.GetString2(309300)) = unitName
                            oRow(Resources2.StringTable.GetString2(309304)) = ownerName

                            oRow(Resources2.StringTable.GetString2(309308)) = Debit
                            oRow(Resources2.StringTable.GetString2(309312)) = Alacak

                            reportData.TableCollection(Resources2.StringTable.GetString2(309316)).Rows.Add(oRow)
                            'insert
                            oRow = reportData.TableCollection(Resources2.StringTable.GetString2(309320)).NewRow

                            ' The current row's two columns are added to the running total before
                            ' it is stored, so the final row shows the total for its whole run.
                            ' For two rows of code 5 with sums 10 and 20, the last output row
                            ' carries 30.
                            UnitPrice = UnitPrice + dr(Resources2.StringTable.GetString2(309324)) + dr(Resources2.StringTable.GetString2(309328))

                            oRow(Resources2.StringTable.GetString2(309332)) = dr(Resources2.StringTable.GetString2(309336))
                            oRow(Resources2.StringTable.GetString2(309340)) = dr(Resources2.StringTable.GetString2(309344))
                            oRow(Resources2.StringTable.GetString2(309348)) = dr(Resources2.StringTable.GetString2(309352))
                            oRow(Resources2.StringTable.GetString2(309356)) = dr(Resources2.StringTable.GetString2(309360))
                            oRow(Resources2.StringTable.GetString2(309364)) = dr(Resources2.StringTable.GetString2(309368))
                            oRow(Resources2.StringTable.GetString2(309372)) = dr(Resources2.StringTable.GetString2(309376))
                            oRow(Resources2.StringTable.GetString2(309380)) = UnitPrice
                        Else
                            ' A middle row with the same unit code: its columns are added to
                            ' UnitPrice, the held row is written without any UnitPrice value, and
                            ' the current row becomes the held row. Within a run, the total is
                            ' only written on the row that ends it.
                            UnitPrice = UnitPrice + dr(Resources2.StringTable.GetString2(309384)) + dr(Resources2.StringTable.GetString2(309388))

                            oRow(Resources2.StringTable.GetString2(309392)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309396)) = quntity
                            oRow(Resources2.StringTable.GetString2(309400)) = unitName
                            oRow(Resources2.StringTable.GetString2(309404)) = ownerName
                            oRow(Resources2.StringTable.GetString2(309408)) = Debit
                            oRow(Resources2.StringTable.GetString2(309412)) = Alacak
                            unitcode = dr(Resources2.StringTable.GetString2(309416))
                            unitName = dr(Resources2.StringTable.GetString2(309420))
                            ownerName = dr(Resources2.StringTable.GetString2(309424))

                            Debit = dr(Resources2.StringTable.GetString2(309428))
                            Alacak = dr(Resources2.StringTable.GetString2(309432))

                        End If

                        ' Adds the row built in either branch above: the held row for a middle
                        ' row, or the new row built from the last input row.
                        reportData.TableCollection(Resources2.StringTable.GetString2(309436)).Rows.Add(oRow)

                    Else

                        ' A row with a different unit code ends the previous run.
                        If i = resultTable.Rows.Count - 1 Then

                            ' If this comparison holds, the held row gets the finished total and
                            ' UnitPrice is reset to 0, so the final row's total starts from its
                            ' own two columns. Otherwise the final row's total continues from the
                            ' previous run.
                            If CInt(dr(Resources2.StringTable.GetString2(309440)).ToString) <> unitcode Then
                                oRow(Resources2.StringTable.GetString2(309444)) = UnitPrice
                                UnitPrice = 0
                            End If
                            oRow(Resources2.StringTable.GetString2(309448)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309452)) = quntity
                            oRow(Resources2.StringTable.GetString2(309456)) = unitName
                            oRow(Resources2.StringTable.GetString2(309460)) = ownerName
                            oRow(Resources2.StringTable.GetString2(309464)) = Debit
                            oRow(Resources2.StringTable.GetString2(309468)) = Alacak
                            reportData.TableCollection(Resources2.StringTable.GetString2(309472)).Rows.Add(oRow)

                            oRow = reportData.TableCollection(Resources2.StringTable.GetString2(309476)).NewRow
                            UnitPrice = UnitPrice + dr(Resources2.StringTable.GetString2(309480)) + dr(Resources2.StringTable.GetString2(309484))
                            oRow(Resources2.StringTable.GetString2(309488)) = dr(Resources2.StringTable.GetString2(309492))
                            oRow(Resources2.StringTable.GetString2(309496)) = dr(Resources2.StringTable.GetString2(309500))
                            oRow(Resources2.StringTable.GetString2(309504)) = dr(Resources2.StringTable.GetString2(309508))
                            oRow(Resources2.StringTable.GetString2(309512)) = dr(Resources2.StringTable.GetString2(309516))
                            oRow(Resources2.StringTable.GetString2(309520)) = dr(Resources2.StringTable.GetString2(309524))
                            oRow(Resources2.StringTable.GetString2(309528)) = dr(Resources2.StringTable.GetString2(309532))
                            oRow(Resources2.StringTable.GetString2(309536)) = UnitPrice


                        Else
                            ' A middle row with a new unit code: the held row, the last of its
                            ' run, is written with the run's total. The current row is then held,
                            ' and UnitPrice restarts from its two columns. For codes 5, 5, 7 with
                            ' sums 10, 20, 30 and more rows after them, the second code-5 row is
                            ' written here with 30, and UnitPrice restarts at 30.
                            oRow(Resources2.StringTable.GetString2(309540)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309544)) = quntity
                            oRow(Resources2.StringTable.GetString2(309548)) = unitName
                            oRow(Resources2.StringTable.GetString2(309552)) = ownerName
                            oRow(Resources2.StringTable.GetString2(309556)) = Debit
                            oRow(Resources2.StringTable.GetString2(309560)) = Alacak
                            oRow(Resources2.StringTable.GetString2(309564)) = UnitPrice
                            unitcode = dr(Resources2.StringTable.GetString2(309568))
                            unitName = dr(Resources2.StringTable.GetString2(309572))
                            ownerName = dr(Resources2.StringTable.GetString2(309576))

                            Debit = dr(Resources2.StringTable.GetString2(309580))
                            Alacak = dr(Resources2.StringTable.GetString2(309584))

                            UnitPrice = 0.0
                            UnitPrice = UnitPrice + dr(Resources2.StringTable.GetString2(309588)) + dr(Resources2.StringTable.GetString2(309592))
                        End If

                        ' Adds the held row written above, or, after the last input row, the new
                        ' row built from it.
                        reportData.TableCollection(Resources2.StringTable.GetString2(309596)).Rows.Add(oRow)

                    End If
                End If

            Next

            ' Binding happens only after the whole loop. If anything throws inside the loop, this
            ' is skipped, and the viewer stays empty, since the earlier report was closed.
            report.SetDataSource(reportData)
            viewer.ReportSource = report

        Catch ex As Exception
            ' Errors from the query, a failed conversion in the loop or the binding are reported
            ' here. Rows already added to reportData stay there until the next fill clears them.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(309600), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills a table of reportData with the same one-row-behind loop as FillSummaryData, but with
    ''' more held fields. Besides the unit code and names it keeps lastamount, transferamount,
    ''' expense, description, unitstatu, unitid and amount, and startamount carries the running
    ''' total of two columns per unit code.
    ''' </summary>
    Private Sub FillDetailData()

        Dim unitName As String = ""
        Dim ownerName As String = ""
        Dim query As String = ""

        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim adapter As SqlDataAdapter = Nothing
        Dim resultTable As New DataTable

        Try

            query = Resources2.StringTable.GetString2(309604)
            query += Resources2.StringTable.GetString2(309608)
            query += Resources2.StringTable.GetString2(309612)
            query += Resources2.StringTable.GetString2(309616)
            query += Resources2.StringTable.GetString2(309620)
            ' Built the same way as the query in FillSummaryData, from its own string table parts.
            query = Resources2.StringTable.GetString2(309624) & query & Resources2.StringTable.GetString2(309628)

            adapter = New SqlDataAdapter
            adapter.SelectCommand = New SqlCommand(query, AppState.DbConnection)
            With adapter.SelectCommand.Parameters
                .Clear()
                ' Uses the same shared connection and the same text date parameter as
                ' FillSummaryData, so both report variants query the same date value.
                .AddWithValue(Resources2.StringTable.GetString2(309632), DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True))
            End With
            adapter.Fill(resultTable)

            ' Cleared before the refill, so a repeated Show click does not append to the previous
            ' date's rows.
            reportData.TableCollection(Resources2.StringTable.GetString2(309636)).Rows.Clear()

            ' Held state for the previous input row. startamount is the running total per unit
            ' code, and flag marks the first pass. quntity keeps its initial 0 here too.
            Dim startamount = 0.0
            Dim unitcode = 0
            Dim quntity = 0
            Dim lastamount = 0.0
            Dim transferamount = 0.0
            Dim expense As String = ""
            Dim description As String = ""
            Dim unitstatu As String = ""
            Dim unitid As String = ""
            Dim amount = 0.0
            Dim flag As Boolean = True
            Dim oRow As DataRow = reportData.TableCollection(Resources2.StringTable.GetString2(309640)).NewRow

            For i As Integer = 0 To resultTable.Rows.Count - 1

                oRow = reportData.TableCollection(Resources2.StringTable.GetString2(309644)).NewRow

                Dim dr As DataRow = resultTable.Rows(i)

                If flag = True Then

                    ' A single-row result is copied directly: the seventh target is set to the sum
                    ' of two columns and the last one to the formatted amount.
                    If i = resultTable.Rows.Count - 1 Then
                        'bir kere girer
                        oRow(Resources2.StringTable.GetString2(309648)) = dr(Resources2.StringTable.GetString2(309652))
                        oRow(Resources2.StringTable.GetString2(309656)) = dr(Resources2.StringTable.GetString2(309660))
                        oRow(Resources2.StringTable.GetString2(309664)) = dr(Resources2.StringTable.GetString2(309668))
                        oRow(Resources2.StringTable.GetString2(309672)) = dr(Resources2.StringTable.GetString2(309676))
                        oRow(Resources2.StringTable.GetString2(309680)) = dr(Resources2.StringTable.GetString2(309684))
                        oRow(Resources2.StringTable.GetString2(309688)) = dr(Resources2.StringTable.GetString2(309692))
                        oRow(Resources2.StringTable.GetString2(309696)) = dr(Resources2.StringTable.GetString2(309700)) + dr(Resources2.StringTable.GetString2(309704))
                        oRow(Resources2.StringTable.GetString2(309708)) = dr(Resources2.StringTable.GetString2(309712))
                        oRow(Resources2.StringTable.GetString2(309716)) = dr(Resources2.StringTable.GetString2(309720))
                        oRow(Resources2.StringTable.GetString2(309724)) = dr(Resources2.StringTable.GetString2(309728))
                        oRow(Resources2.StringTable.GetString2(309732)) = dr(Resources2.StringTable.GetString2(309736))
                        oRow(Resources2.StringTable.GetString2(309740)) = Format(Val(dr(Resources2.StringTable.GetString2(309744))), AppState.AmountFormat)

                        reportData.TableCollection(Resources2.StringTable.GetString2(309748)).Rows.Add(oRow)

                    Else
                        ' The first row of a longer result is held, not written. unitName,
                        ' ownerName, description, unitstatu and unitid are Strings, so a null in
                        ' those columns throws and ends in the Catch.
                        unitcode = dr(Resources2.StringTable.GetString2(309752))
                        unitName = dr(Resources2.StringTable.GetString2(309756))
                        ownerName = dr(Resources2.StringTable.GetString2(309760))
                        lastamount = dr(Resources2.StringTable.GetString2(309764))

                        transferamount = dr(Resources2.StringTable.GetString2(309768))

                        ' startamount begins at the sum of two columns of the first row, with CDbl
                        ' applied to their late-bound sum.
                        startamount = CDbl(dr(Resources2.StringTable.GetString2(309772)) + dr(Resources2.StringTable.GetString2(309776)))

                        ' IIf evaluates both of its arguments. That does no harm here, because
                        ' reading a DBNull column does not throw, and a null expense becomes an
                        ' empty string.
                        expense = IIf(IsDBNull(dr(Resources2.StringTable.GetString2(309780))), "", dr(Resources2.StringTable.GetString2(309784)))

                        description = dr(Resources2.StringTable.GetString2(309788))
                        unitstatu = dr(Resources2.StringTable.GetString2(309792))
                        unitid = dr(Resources2.StringTable.GetString2(309796))

                        ' Val returns 0 for text that does not start with a number. The result is
                        ' then formatted with the pattern in AppState.AmountFormat.
                        amount = Format(Val(dr(Resources2.StringTable.GetString2(309800))), AppState.AmountFormat)

                        flag = False
                    End If

                Else
                    ' As in FillSummaryData, a row continues the current run only when its code
                    ' equals that of the row just before it.
                    If CInt(dr(Resources2.StringTable.GetString2(309804)).ToString) = unitcode Then

                        'birden fazla ay varsa
                        If i = resultTable.Rows.Count - 1 Then
                            ' Only this comparison decides whether the held row gets startamount
                            ' before it is written.
                            If CInt(dr(Resources2.StringTable.GetString2(309808)).ToString) <> unitcode Then
                                oRow(Resources2.StringTable.GetString2(309812)) = startamount
                            End If

                            oRow(Resources2.StringTable.GetString2(309816)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309820)) = quntity
                            oRow(Resources2.StringTable.GetString2(309824)) = unitName
                            oRow(Resources2.StringTable.GetString2(309828)) = ownerName
                            oRow(Resources2.StringTable.GetString2(309832)) = lastamount
                            oRow(Resources2.StringTable.GetString2(309836)) = transferamount
                            oRow(Resources2.StringTable.GetString2(309840)) = expense
                            oRow(Resources2.StringTable.GetString2(309844)) = description
                            oRow(Resources2.StringTable.GetString2(309848)) = unitstatu
                            oRow(Resources2.StringTable.GetString2(309852)) = unitid
                            oRow(Resources2.StringTable.GetString2(309856)) = amount
                            ' The last row of a run writes two rows. The held row is added here. A
                            ' new row from the current input row, with startamount including its
                            ' two columns, is added after the If block.
                            reportData.TableCollection(Resources2.StringTable.GetString2(309860)).Rows.Add(oRow)
                            'insert
                            oRow = reportData.TableCollection(Resources2.StringTable.GetString2(309864)).NewRow
                            startamount = startamount + dr(Resources2.StringTable.GetString2(309868)) + dr(Resources2.StringTable.GetString2(309872))

                            oRow(Resources2.StringTable.GetString2(309876)) = dr(Resources2.StringTable.GetString2(309880))
                            oRow(Resources2.StringTable.GetString2(309884)) = dr(Resources2.StringTable.GetString2(309888))
                            oRow(Resources2.StringTable.GetString2(309892)) = dr(Resources2.StringTable.GetString2(309896))
                            oRow(Resources2.StringTable.GetString2(309900)) = dr(Resources2.StringTable.GetString2(309904))
                            oRow(Resources2.StringTable.GetString2(309908)) = dr(Resources2.StringTable.GetString2(309912))
                            oRow(Resources2.StringTable.GetString2(309916)) = dr(Resources2.StringTable.GetString2(309920))
                            oRow(Resources2.StringTable.GetString2(309924)) = startamount
                            oRow(Resources2.StringTable.GetString2(309928)) = dr(Resources2.StringTable.GetString2(309932))
                            oRow(Resources2.StringTable.GetString2(309936)) = dr(Resources2.StringTable.GetString2(309940))
                            oRow(Resources2.StringTable.GetString2(309944)) = dr(Resources2.StringTable.GetString2(309948))
                            oRow(Resources2.StringTable.GetString2(309952)) = dr(Resources2.StringTable.GetString2(309956))
                            oRow(Resources2.StringTable.GetString2(309960)) = Format(Val(dr(Resources2.StringTable.GetString2(309964))), AppState.AmountFormat)
                        Else
                            ' A middle row of a run: its columns go into startamount, the held row
                            ' is written without that total, and the current row becomes the held
                            ' row.
                            startamount = startamount + dr(Resources2.StringTable.GetString2(309968)) + dr(Resources2.StringTable.GetString2(309972))
                            oRow(Resources2.StringTable.GetString2(309976)) = unitcode
                            oRow(Resources2.StringTable.GetString2(309980)) = quntity
                            oRow(Resources2.StringTable.GetString2(309984)) = unitName
                            oRow(Resources2.StringTable.GetString2(309988)) = ownerName
                            oRow(Resources2.StringTable.GetString2(309992)) = lastamount
                            oRow(Resources2.StringTable.GetString2(309996)) = transferamount
                            oRow(Resources2.StringTable.GetString2(310000)) = expense
                            oRow(Resources2.StringTable.GetString2(310004)) = description
                            oRow(Resources2.StringTable.GetString2(310008)) = unitstatu
                            oRow(Resources2.StringTable.GetString2(310012)) = unitid
                            oRow(Resources2.StringTable.GetString2(310016)) = amount
                            unitcode = dr(Resources2.StringTable.GetString2(310020))
                            unitName = dr(Resources2.StringTable.GetString2(310024))
                            ownerName = dr(Resources2.StringTable.GetString2(310028))

                            lastamount = dr(Resources2.StringTable.GetString2(310032))
                            transferamount = dr(Resources2.StringTable.GetString2(310036))
                            expense = IIf(IsDBNull(dr(Resources2.StringTable.GetString2(310040))), "", dr(Resources2.StringTable.GetString2(310044)))
                            description = dr(Resources2.StringTable.GetString2(310048))
                            unitstatu = dr(Resources2.StringTable.GetString2(310052))
                            unitid = dr(Resources2.StringTable.GetString2(310056))
                            amount = Format(Val(dr(Resources2.StringTable.GetString2(310060))), AppState.AmountFormat)
                        End If

                        ' Adds the held row, or, after the last input row, the new row built from
                        ' it.
                        reportData.TableCollection(Resources2.StringTable.GetString2(310064)).Rows.Add(oRow)

                    Else

                        If i = resultTable.Rows.Count - 1 Then

                            If CInt(dr(Resources2.StringTable.GetString2(310068)).ToString) <> unitcode Then
                                ' If the comparison holds, the held row gets the finished total
                                ' and startamount restarts at 0 before the final row's two columns
                                ' are added. Otherwise the final row's total continues from the
                                ' previous run.
                                oRow(Resources2.StringTable.GetString2(310072)) = startamount
                                startamount = 0
                            End If
                            oRow(Resources2.StringTable.GetString2(310076)) = unitcode
                            oRow(Resources2.StringTable.GetString2(310080)) = quntity
                            oRow(Resources2.StringTable.GetString2(310084)) = unitName
                            oRow(Resources2.StringTable.GetString2(310088)) = ownerName
                            oRow(Resources2.StringTable.GetString2(310092)) = lastamount
                            oRow(Resources2.StringTable.GetString2(310096)) = transferamount
                            oRow(Resources2.StringTable.GetString2(310100)) = expense
                            oRow(Resources2.StringTable.GetString2(310104)) = description
                            oRow(Resources2.StringTable.GetString2(310108)) = unitstatu
                            oRow(Resources2.StringTable.GetString2(310112)) = unitid
                            oRow(Resources2.StringTable.GetString2(310116)) = amount
                            reportData.TableCollection(Resources2.StringTable.GetString2(310120)).Rows.Add(oRow)

                            oRow = reportData.TableCollection(Resources2.StringTable.GetString2(310124)).NewRow
                            startamount = startamount + dr(Resources2.StringTable.GetString2(310128)) + dr(Resources2.StringTable.GetString2(310132))
                            oRow(Resources2.StringTable.GetString2(310136)) = dr(Resources2.StringTable.GetString2(310140))
                            oRow(Resources2.StringTable.GetString2(310144)) = dr(Resources2.StringTable.GetString2(310148))
                            oRow(Resources2.StringTable.GetString2(310152)) = dr(Resources2.StringTable.GetString2(310156))
                            oRow(Resources2.StringTable.GetString2(310160)) = dr(Resources2.StringTable.GetString2(310164))
                            oRow(Resources2.StringTable.GetString2(310168)) = dr(Resources2.StringTable.GetString2(310172))
                            oRow(Resources2.StringTable.GetString2(310176)) = dr(Resources2.StringTable.GetString2(310180))
                            oRow(Resources2.StringTable.GetString2(310184)) = startamount
                            oRow(Resources2.StringTable.GetString2(310188)) = dr(Resources2.StringTable.GetString2(310192))
                            oRow(Resources2.StringTable.GetString2(310196)) = dr(Resources2.StringTable.GetString2(310200))
                            oRow(Resources2.StringTable.GetString2(310204)) = dr(Resources2.StringTable.GetString2(310208))
                            oRow(Resources2.StringTable.GetString2(310212)) = dr(Resources2.StringTable.GetString2(310216))
                            oRow(Resources2.StringTable.GetString2(310220)) = Format(Val(dr(Resources2.StringTable.GetString2(310224))), AppState.AmountFormat)

                        Else
                            ' A middle row with a new unit code: the held row, the last of its
                            ' run, is written with startamount. The current row is then held, and
                            ' startamount restarts from its two columns alone.
                            oRow(Resources2.StringTable.GetString2(310228)) = unitcode
                            oRow(Resources2.StringTable.GetString2(310232)) = quntity
                            oRow(Resources2.StringTable.GetString2(310236)) = unitName
                            oRow(Resources2.StringTable.GetString2(310240)) = ownerName
                            oRow(Resources2.StringTable.GetString2(310244)) = lastamount
                            oRow(Resources2.StringTable.GetString2(310248)) = transferamount
                            oRow(Resources2.StringTable.GetString2(310252)) = startamount
                            oRow(Resources2.StringTable.GetString2(310256)) = expense

                            oRow(Resources2.StringTable.GetString2(310260)) = description
                            oRow(Resources2.StringTable.GetString2(310264)) = unitstatu
                            oRow(Resources2.StringTable.GetString2(310268)) = unitid
                            oRow(Resources2.StringTable.GetString2(310272)) = amount

                            unitcode = dr(Resources2.StringTable.GetString2(310276))
                            unitName = dr(Resources2.StringTable.GetString2(310280))
                            ownerName = dr(Resources2.StringTable.GetString2(310284))

                            lastamount = dr(Resources2.StringTable.GetString2(310288))
                            transferamount = dr(Resources2.StringTable.GetString2(310292))
                            startamount = 0.0
                            startamount = startamount + dr(Resources2.StringTable.GetString2(310296)) + dr(Resources2.StringTable.GetString2(310300))
                            expense = IIf(IsDBNull(dr(Resources2.StringTable.GetString2(310304))), "", dr(Resources2.StringTable.GetString2(310308)))
                            description = dr(Resources2.StringTable.GetString2(310312))
                            unitstatu = dr(Resources2.StringTable.GetString2(310316))
                            unitid = dr(Resources2.StringTable.GetString2(310320))
                            amount = Format(Val(dr(Resources2.StringTable.GetString2(310324))), AppState.AmountFormat)
                        End If

                        ' Adds the held row written above, or, after the last input row, the new
                        ' row built from it.
                        reportData.TableCollection(Resources2.StringTable.GetString2(310328)).Rows.Add(oRow)

                    End If
                End If

            Next

            ' This runs only when the loop finishes. An exception leaves the viewer empty, since
            ' the earlier report was closed.
            report.SetDataSource(reportData)
            viewer.ReportSource = report

        Catch ex As Exception
            ' Errors from the query, a failed conversion in the loop or the binding are reported
            ' here. Rows added before the failure stay in reportData until the next fill clears
            ' them.
            AppState.HandleError(formTitle & Resources2.StringTable.GetString2(310332), ex.Message, "")
        End Try
    End Sub

End Class
