' Shows a Crystal Reports report for a chosen date range and engine selection inside a Krypton
' form. On load, the form sets up the date pickers and fills the engine and report-on combos, then
' calls btnShow_Click. That handler loads the report file, creates a fresh BookingDataSet and
' calls PrepareReport, which sets the header text objects and has LoadReportData fill the dataset
' from a database query. The filled dataset then becomes the source of the report shown in the
' viewer. LoadEngines must run before LoadReportData because it builds engineList, and each step
' except form closing catches its own exceptions and passes them to AppState.HandleError.
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit
Imports RD = CrystalDecisions.CrystalReports.Engine
Imports CRV = CrystalDecisions.Windows.Forms

Public Class EngineReportForm
    Inherits KryptonForm

#Region "Private Variables"
    ''' <summary>
    ''' Prefix placed in front of a step-specific string in every HandleError call, so errors show
    ''' which method failed.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(303756)
    Private report As RD.ReportDocument
    Private dataSet As BookingDataSet
    ''' <summary>
    ''' Created once with the form and reused by every show; btnShow_Click only changes its settings
    ''' and ReportSource.
    ''' </summary>
    Private reportViewer As CRV.CrystalReportViewer = New CRV.CrystalReportViewer()
    Private reportController As ReportController
    ''' <summary>
    ''' Separator-joined list of EngineFlags positions built by LoadEngines; LoadReportData uses it
    ''' as the query filter when no single engine number is resolved.
    ''' </summary>
    Private engineList As String
#End Region

#Region "Load Lookup Data "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds both the engine combo items and engineList from AppSettings.EngineFlags, where each
    ''' character position stands for one engine number.
    ''' </summary>
    Private Sub LoadEngines()
        Try
            engineList = ""
            With cboCRSEngineID
                .Items.Clear()
                ' InStr returns a 1-based position, or 0 when the table string does not occur, so
                ' the extra first item is added only when that string appears anywhere in the
                ' flags.
                If InStr(1, AppSettings.EngineFlags, Resources2.StringTable.GetString2(303760), CompareMethod.Text) > 0 Then
                    .Items.Add(Resources2.StringTable.GetString2(303764))
                End If
                ' Mid is 1-based, so i is both the character position and the engine number that
                ' LoadReportData maps back from the item text.
                For i As Integer = 1 To AppSettings.EngineFlags.Length
                    If (Mid(AppSettings.EngineFlags, i, 1) = Resources2.StringTable.GetString2(303768)) Then
                        Select Case i
                            Case 1
                                .Items.Add(Resources2.StringTable.GetString2(303772))
                            Case 2
                                .Items.Add(Resources2.StringTable.GetString2(303776))
                            Case 3
                                .Items.Add(Resources2.StringTable.GetString2(303780))
                            Case 4
                                .Items.Add(Resources2.StringTable.GetString2(303784))
                            Case 5
                                .Items.Add(Resources2.StringTable.GetString2(303788))
                            Case 6
                                .Items.Add(Resources2.StringTable.GetString2(303792))
                            Case 8
                                .Items.Add(Resources2.StringTable.GetString2(303796))
                            Case 9
                                .Items.Add(Resources2.StringTable.GetString2(303800))
                            Case 10
                                .Items.Add(Resources2.StringTable.GetString2(303804))
                            Case 11
                                .Items.Add(Resources2.StringTable.GetString2(303808))
                            Case 12
                                .Items.Add(Resources2.StringTable.GetString2(303812))
                        End Select
                        engineList &= Resources2.StringTable.GetString2(303816) & i
                    End If
                Next
                If Strings.Left(engineList, 1) = Resources2.StringTable.GetString2(303820) Then
                    engineList = Strings.Right(engineList, Len(engineList) - 1)
                End If
                ' Preselecting the first item gives LoadReportData a SelectedItem to map; with no
                ' items it stays unselected and the report is left without data.
                If .Items.Count > 0 Then .SelectedIndex = 0
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(303824), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Preparing Report Parameters"
    ''' <summary>
    ''' Each FindTextObject call looks up a named text object in the loaded report; an exception
    ''' stops the remaining assignments but is caught here, so PrepareReport still goes on to
    ''' LoadReportData.
    ''' </summary>
    Private Sub SetReportHeaders()
        Try
            With reportController
                .FindTextObject(Resources2.StringTable.GetString2(303828), report).Text = AppState.headerText1
                .FindTextObject(Resources2.StringTable.GetString2(303832), report).Text = AppState.CurrentUser
                .FindTextObject(Resources2.StringTable.GetString2(303836), report).Text = AppState.ContactInfo
                .FindTextObject(Resources2.StringTable.GetString2(303840), report).Text = AppState.CurrentModule
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(303844), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the report query and copies each result row into a table of the current dataSet,
    ''' turning flags, amounts, dates and engine numbers into display values.
    ''' </summary>
    Private Sub LoadReportData()
        Try
            Dim selquery As String = ""
            Dim intCRS As Integer = 0
            ' Maps the selected item text back to the engine number that LoadEngines tied to it;
            ' text matching none of these comparisons leaves intCRS at 0, which selects the
            ' engineList filter below.
            If cboCRSEngineID.Items.Count > 0 Then
                With cboCRSEngineID
                    If .SelectedItem = Resources2.StringTable.GetString2(303848) Then
                        intCRS = 1
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303852) Then
                        intCRS = 2
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303856) Then
                        intCRS = 3
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303860) Then
                        intCRS = 4
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303864) Then
                        intCRS = 5
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303868) Then
                        intCRS = 6
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303872) Then
                        intCRS = 8
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303876) Then
                        intCRS = 9
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303880) Then
                        intCRS = 10
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303884) Then
                        intCRS = 11
                    ElseIf .SelectedItem = Resources2.StringTable.GetString2(303888) Then
                        intCRS = 12
                    End If
                End With
            Else
                ' With an empty combo the method returns before querying, so the dataset table
                ' stays empty and the report shows no rows.
                intCRS = -1
                Exit Sub
            End If

            selquery = Resources2.StringTable.GetString2(303892)
            ' The report-on choice only selects which table string is appended to the query; an
            ' index other than 0 or 1 appends nothing.
            If cboReportOn.SelectedIndex = 0 Then
                selquery &= Resources2.StringTable.GetString2(303896)
            ElseIf cboReportOn.SelectedIndex = 1 Then
                selquery &= Resources2.StringTable.GetString2(303900)
            End If
            ' Nested single-line If: a resolved engine adds a parameterised clause; otherwise a
            ' non-empty engineList is inlined between two table strings; with neither, no engine
            ' clause is added.
            If (intCRS > 0) Then selquery = selquery & Resources2.StringTable.GetString2(303904) Else If engineList.Length > 0 Then selquery = selquery & Resources2.StringTable.GetString2(303908) & engineList & Resources2.StringTable.GetString2(303912)

            Dim dtResult As DataTable = New DataTable()
            Dim sqlDA As New Data.SqlClient.SqlDataAdapter()
            sqlDA.SelectCommand = New SqlClient.SqlCommand(selquery, AppState.DbConnection)
            With sqlDA.SelectCommand.Parameters
                .Clear()
                ' Both picker values go through DateFormatting.FormatDate as strings before
                ' binding, so the query receives formatted text rather than DateTime values.
                .AddWithValue(Resources2.StringTable.GetString2(303916), DateFormatting.FormatDate(CStr(Me.dtpFromDate.Value), False, True, True))
                .AddWithValue(Resources2.StringTable.GetString2(303920), DateFormatting.FormatDate(CStr(Me.dtpToDate.Value), False, True, True))
                If intCRS > 0 Then .AddWithValue(Resources2.StringTable.GetString2(303924), intCRS)
            End With

            dtResult.Rows.Clear()
            dataSet.TableCollection(Resources2.StringTable.GetString2(303928)).Rows.Clear()
            ' Fill opens and closes AppState.DbConnection itself when it is closed; the adapter is
            ' then disposed because it is not reused.
            sqlDA.Fill(dtResult)
            sqlDA.Dispose()

            Dim newrow As Data.DataRow
            With dtResult
                For i As Integer = 0 To .Rows.Count - 1
                    newrow = dataSet.TableCollection(Resources2.StringTable.GetString2(303932)).NewRow()

                    ' The four branches are checked in order, so a row matching more than one test
                    ' takes the first; each branch sets a prefixed value and a matching second
                    ' column.
                    If (.Rows(i).Item(Resources2.StringTable.GetString2(303936))) Then
                        newrow(Resources2.StringTable.GetString2(303940)) = Resources2.StringTable.GetString2(303944) & .Rows(i).Item(Resources2.StringTable.GetString2(303948))
                        newrow(Resources2.StringTable.GetString2(303952)) = Resources2.StringTable.GetString2(303956)
                    ElseIf (.Rows(i).Item(Resources2.StringTable.GetString2(303960))) Then
                        newrow(Resources2.StringTable.GetString2(303964)) = Resources2.StringTable.GetString2(303968) & .Rows(i).Item(Resources2.StringTable.GetString2(303972))
                        newrow(Resources2.StringTable.GetString2(303976)) = Resources2.StringTable.GetString2(303980)
                    ElseIf (Val(.Rows(i).Item(Resources2.StringTable.GetString2(303984))) = 2) Then
                        newrow(Resources2.StringTable.GetString2(303988)) = Resources2.StringTable.GetString2(303992) & .Rows(i).Item(Resources2.StringTable.GetString2(303996))
                        newrow(Resources2.StringTable.GetString2(304000)) = Resources2.StringTable.GetString2(304004)
                    Else
                        newrow(Resources2.StringTable.GetString2(304008)) = Resources2.StringTable.GetString2(304012) & .Rows(i).Item(Resources2.StringTable.GetString2(304016))
                        newrow(Resources2.StringTable.GetString2(304020)) = Resources2.StringTable.GetString2(304024)
                    End If

                    ' When this flag is set, the amount is negated and the second amount is forced
                    ' to 0. For example, a stored 150 becomes -150 formatted with
                    ' AppState.AmountFormat. Otherwise both amounts are formatted as stored.
                    If (.Rows(i).Item(Resources2.StringTable.GetString2(304028))) Then
                        ' AppState.AmountFormat is used as the numeric format pattern here and below.
                        newrow(Resources2.StringTable.GetString2(304032)) = Format(-1 * Val(.Rows(i).Item(Resources2.StringTable.GetString2(304036))), AppState.AmountFormat)
                        newrow(Resources2.StringTable.GetString2(304040)) = 0
                    Else
                        newrow(Resources2.StringTable.GetString2(304044)) = Format(.Rows(i).Item(Resources2.StringTable.GetString2(304048)), AppState.AmountFormat)
                        newrow(Resources2.StringTable.GetString2(304052)) = Format(.Rows(i).Item(Resources2.StringTable.GetString2(304056)), AppState.AmountFormat)
                    End If

                    newrow(Resources2.StringTable.GetString2(304060)) = .Rows(i).Item(Resources2.StringTable.GetString2(304064))
                    newrow(Resources2.StringTable.GetString2(304068)) = .Rows(i).Item(Resources2.StringTable.GetString2(304072))
                    ' These three dates are stored as text in AppState.dateFormat, the same
                    ' pattern the date pickers use.
                    newrow(Resources2.StringTable.GetString2(304076)) = Format(.Rows(i).Item(Resources2.StringTable.GetString2(304080)), AppState.dateFormat)
                    newrow(Resources2.StringTable.GetString2(304084)) = Format(.Rows(i).Item(Resources2.StringTable.GetString2(304088)), AppState.dateFormat)
                    newrow(Resources2.StringTable.GetString2(304092)) = Format(.Rows(i).Item(Resources2.StringTable.GetString2(304096)), AppState.dateFormat)
                    newrow(Resources2.StringTable.GetString2(304100)) = .Rows(i).Item(Resources2.StringTable.GetString2(304104))
                    newrow(Resources2.StringTable.GetString2(304108)) = .Rows(i).Item(Resources2.StringTable.GetString2(304112))
                    newrow(Resources2.StringTable.GetString2(304116)) = .Rows(i).Item(Resources2.StringTable.GetString2(304120))
                    newrow(Resources2.StringTable.GetString2(304124)) = .Rows(i).Item(Resources2.StringTable.GetString2(304128))

                    ' Compares the row's engine number against CRSEngine members in order; when
                    ' none match, the target column is left unassigned for this row.
                    If CRSEngine.EDL = .Rows(i).Item(Resources2.StringTable.GetString2(304132)) Then
                        newrow(Resources2.StringTable.GetString2(304136)) = Resources2.StringTable.GetString2(304140)
                    ElseIf CRSEngine.Executrix = .Rows(i).Item(Resources2.StringTable.GetString2(304144)) Then
                        newrow(Resources2.StringTable.GetString2(304148)) = Resources2.StringTable.GetString2(304152)
                    ElseIf CRSEngine.FirstData = .Rows(i).Item(Resources2.StringTable.GetString2(304156)) Then
                        newrow(Resources2.StringTable.GetString2(304160)) = Resources2.StringTable.GetString2(304164)
                    ElseIf CRSEngine.Paymentech = .Rows(i).Item(Resources2.StringTable.GetString2(304168)) Then
                        newrow(Resources2.StringTable.GetString2(304172)) = Resources2.StringTable.GetString2(304176)
                    ElseIf CRSEngine.Authorize = .Rows(i).Item(Resources2.StringTable.GetString2(304180)) Then
                        newrow(Resources2.StringTable.GetString2(304184)) = Resources2.StringTable.GetString2(304188)
                    ElseIf CRSEngine.eProcessing = .Rows(i).Item(Resources2.StringTable.GetString2(304192)) Then
                        newrow(Resources2.StringTable.GetString2(304196)) = Resources2.StringTable.GetString2(304200)
                    ElseIf CRSEngine.EWAY = .Rows(i).Item(Resources2.StringTable.GetString2(304204)) Then
                        newrow(Resources2.StringTable.GetString2(304208)) = Resources2.StringTable.GetString2(304212)
                    ElseIf CRSEngine.Cash = .Rows(i).Item(Resources2.StringTable.GetString2(304216)) Then
                        newrow(Resources2.StringTable.GetString2(304220)) = Resources2.StringTable.GetString2(304224)
                    ElseIf CRSEngine.StarNet = .Rows(i).Item(Resources2.StringTable.GetString2(304228)) Then
                        newrow(Resources2.StringTable.GetString2(304232)) = Resources2.StringTable.GetString2(304236)
                    ElseIf CRSEngine.ZALDETIA = .Rows(i).Item(Resources2.StringTable.GetString2(304240)) Then
                        newrow(Resources2.StringTable.GetString2(304244)) = Resources2.StringTable.GetString2(304248)
                    ElseIf CRSEngine.Other = .Rows(i).Item(Resources2.StringTable.GetString2(304252)) Then
                        newrow(Resources2.StringTable.GetString2(304256)) = Resources2.StringTable.GetString2(304260)
                    End If

                    ' The row is added only after every column is set; an exception in any row
                    ' ends the loop, keeping the rows already added.
                    dataSet.TableCollection(Resources2.StringTable.GetString2(304264)).Rows.Add(newrow)
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(304268), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Header text is set before the data load, and the remaining text objects, dates and footer
    ''' after it. Each called method catches its own errors, so a failure in one does not skip the
    ''' others.
    ''' </summary>
    Private Sub PrepareReport()
        Try
            SetReportHeaders()
            LoadReportData()
            ' Replace puts AppState.AppName in place of a placeholder within a template string
            ' from the table.
            reportController.FindTextObject(Resources2.StringTable.GetString2(304272), report).Text = Replace(Resources2.StringTable.GetString2(304276), Resources2.StringTable.GetString2(304280), AppState.AppName)
            reportController.FindTextObject(Resources2.StringTable.GetString2(304284), report).Text = AppState.CompanyName
            ' Shows the selected engine item's text in the report, or an empty string when nothing
            ' is selected.
            reportController.FindTextObject(Resources2.StringTable.GetString2(304288), report).Text = CStr(cboCRSEngineID.SelectedItem)
            reportController.FindTextObject(Resources2.StringTable.GetString2(304292), report).Text = AppState.DisabledMessage
            reportController.SetReportDates(report, Resources2.StringTable.GetString2(304296), Resources2.StringTable.GetString2(304300))
            reportController.SetReportFooter(report, Resources2.StringTable.GetString2(304304))
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(304308), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Form Close"

    ''' <summary>
    ''' The viewer's source is cleared before the report is closed and disposed, so the viewer no
    ''' longer points at a released document.
    ''' </summary>
    Private Sub EngineReportForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        dataSet = Nothing
        reportViewer.ReportSource = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        reportController = Nothing
    End Sub

#End Region

#Region "Form Load"
    Private Sub EngineReportForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' Reuses the icon of the application's TapeChartForm instance.
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            report = New RD.ReportDocument()
            reportController = New ReportController()

            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' Both pickers share the same bounds: from AppState.LastClosedDate up to 364 days
                ' after AppState.ReferenceDate.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate.AddDays(364)
                ' Subtracting (Day - 1) days gives the first of the reference month, e.g. a
                ' reference date on the 17th minus 16 days is the 1st.
                .Value = DateAdd(DateInterval.Day, -(AppState.ReferenceDate.Day - 1), AppState.ReferenceDate)
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate.AddDays(364)
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' Must run before btnShow_Click below, because LoadReportData reads engineList and the
            ' combo selection.
            LoadEngines()
            With cboReportOn
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(304312))
                .Items.Add(Resources2.StringTable.GetString2(304316))
                .SelectedIndex = 0
            End With

            ' Calling the show handler directly makes the report appear as the form opens; report
            ' and reportController were created above, so they are ready.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(304320), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Reload Form When Button Object was Clicked"
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click
        Try
            ' Only the date parts are compared, so equal days with different times still pass; an
            ' inverted range shows a warning and loads nothing.
            If (dtpFromDate.Value.Date > dtpToDate.Value.Date) Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(304324), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Path formed by appending a table string to AppState.LicenseKey; Load replaces
            ' whatever report the document held before.
            Dim strReportPath As String = AppState.LicenseKey & Resources2.StringTable.GetString2(304328)
            report.Load(strReportPath)
            ' A new dataset for each show means LoadReportData always fills empty tables and old
            ' rows never carry over.
            dataSet = New BookingDataSet

            PrepareReport()
            ' Bound only after PrepareReport, so the report receives the already filled dataset.
            report.SetDataSource(dataSet)
            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                ' The export button is hidden whenever AppSettings.ShowParameters is True.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            ' Assigning ReportSource after the viewer is added and configured makes it render the
            ' newly prepared report.
            Me.Controls.Add(reportViewer)
            reportViewer.ReportSource = report

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(304332), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
