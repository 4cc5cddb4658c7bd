' Builds a date-based summary report with Crystal Reports and then shows it in a viewer, sends it
' to the printer, or exports it to disk. ShowReport stores the mode flags and date and opens the
' form modally. The Load handler sets up the date picker and option check boxes, then calls
' GenerateReport, which the Show button also runs. GenerateReport reloads the report template,
' derives day, month and year bounds from the chosen date, fills the dataset through a fixed
' sequence of helper calls, and sets text objects before binding the data. The FormClosed handler
' closes the report document and drops every cached table.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' btnShow regenerates the report through GenerateReport's Handles clause, and dtpDate supplies
    ''' the date that every total is bounded by.
    ''' </summary>
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chkNoShowGuest As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' Both check boxes mirror AppState.IsMapDirty and AppState.IsMapReadOnly, and SaveOptions
    ''' writes any change back before each run.
    ''' </summary>
    Friend WithEvents chkBSAnalysis As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents dtpDate As ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker
    ''' <summary>
    ''' Made visible in OnFormLoad only when AppState.StatusBarText is non-empty.
    ''' </summary>
    Friend WithEvents btnEmailMe As ComponentFactory.Krypton.Toolkit.KryptonButton

#Region "Properties"

    Private _errorCaption As String = "clsRptARSales.vb"

    ''' <summary>
    ''' Created in OnFormLoad, handed to the report with SetDataSource, and set to Nothing when the
    ''' form closes.
    ''' </summary>
    Private _reportData As ReportDataSet12
    ''' <summary>
    ''' Replaced on every GenerateReport run, with the previous document closed and disposed first.
    ''' </summary>
    Private _reportDocument As ReportDocument
    ''' <summary>
    ''' Created once with the form and reused across runs; GenerateReport docks it and points it at
    ''' the new document each time.
    ''' </summary>
    Private _reportViewer As New CrystalReportViewer
    ''' <summary>
    ''' Holds the selected date formatted by DateFormatting.FormatDate; it serves as the single-day
    ''' bound and as the upper bound of every range, while _branchCode2 and _middleBound are the
    ''' month and year lower bounds cut from it.
    ''' </summary>
    Private _branchCode As String
    Private _branchCode2 As String
    Private _middleBound As String
    ''' <summary>
    ''' Set from ShowReport's isCrystal argument; when True, GenerateReport prints one copy and
    ''' closes the form.
    ''' </summary>
    Private _printOnly As Boolean = False
    ''' <summary>
    ''' Day, month and year totals from GetTotal, reset to zero at the start of each run and
    ''' formatted into the summary row.
    ''' </summary>
    Private _dayTotal As Double
    Private _monthTotal As Double
    Private _thirdBase As Double
    Private _calculator As ReportController
    ''' <summary>
    ''' Set from ShowReport's isGenReportToPdf argument; when True, GenerateReport exports the
    ''' report under AppState.ServerHost.
    ''' </summary>
    Private _exportToFile As Boolean
    Private _statusText As String = ""
    Private _reportDate As Date
    Private _currentSales As DataTable = Nothing
    Private _periodTable As DataTable = Nothing
    Private _guestTable As DataTable = Nothing
    Private _currentReturns As DataTable = Nothing
    Private _detailTable As DataTable = Nothing
    Private _postingTable As DataTable = Nothing
    ''' <summary>
    ''' Reset at the start of GenerateReport and PopulateTotals; it picks which note text
    ''' PopulateTotals writes into the report.
    ''' </summary>
    Private _hasExcludedItems As Boolean = False
    ''' <summary>
    ''' Recreated empty on every PopulateTotals call.
    ''' </summary>
    Private _rowFlags As Dictionary(Of Integer, Boolean) = Nothing

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (_components Is Nothing) Then
            _components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SummaryReportForm))
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.chkNoShowGuest = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chkBSAnalysis = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.dtpDate = New ComponentFactory.Krypton.Toolkit.KryptonDateTimePicker()
        Me.btnEmailMe = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SuspendLayout()
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'chkNoShowGuest
        '
        resources.ApplyResources(Me.chkNoShowGuest, "chkNoShowGuest")
        Me.chkNoShowGuest.Name = "chkNoShowGuest"
        Me.chkNoShowGuest.Values.Text = resources.GetString("chkNoShowGuest.Values.Text")
        '
        'chkBSAnalysis
        '
        resources.ApplyResources(Me.chkBSAnalysis, "chkBSAnalysis")
        Me.chkBSAnalysis.Name = "chkBSAnalysis"
        Me.chkBSAnalysis.Values.Text = resources.GetString("chkBSAnalysis.Values.Text")
        '
        'dtpDate
        '
        Me.dtpDate.AlwaysActive = False
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.InputControlStyle = ComponentFactory.Krypton.Toolkit.InputControlStyle.Ribbon
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'btnEmailMe
        '
        resources.ApplyResources(Me.btnEmailMe, "btnEmailMe")
        Me.btnEmailMe.Name = "btnEmailMe"
        Me.btnEmailMe.StateCommon.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
        Me.btnEmailMe.Values.Text = resources.GetString("btnEmailMe.Values.Text")
        '
        'SummaryReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnEmailMe)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.chkBSAnalysis)
        Me.Controls.Add(Me.chkNoShowGuest)
        Me.Controls.Add(Me.btnShow)
        Me.Name = "SummaryReportForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "Function"

    ''' <summary>
    ''' Stores the flags and date before ShowDialog because the Load handler and GenerateReport read
    ''' them; ShowDialog blocks until the form closes, and any exception is passed to HandleError.
    ''' </summary>
    Public Sub ShowReport(ByVal isCrystal As Boolean, ByVal dateValue As Date, Optional ByVal isGenReportToPdf As Boolean = False)
        Try
            _printOnly = isCrystal
            _exportToFile = isGenReportToPdf
            _reportDate = dateValue

            ' Loading the form runs GenerateReport at once, so in print or export mode the report
            ' is produced without the user pressing a button.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316688), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' Runs on every close, including the closes that GenerateReport triggers itself after printing
    ''' or exporting.
    ''' </summary>
    Private Sub ClearReportState(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me._reportData = Nothing
        ' The viewer's source is cleared before the document is closed, so the viewer no longer
        ' refers to a closed document.
        _reportViewer.ReportSource = Nothing
        If Me._reportDocument IsNot Nothing Then
            Me._reportDocument.Close()
            Me._reportDocument.Dispose()
        End If
        Me._reportDocument = Nothing
        Me._calculator = Nothing
        _currentSales = Nothing
        _periodTable = Nothing
        _guestTable = Nothing
        _currentReturns = Nothing
        _detailTable = Nothing
        _postingTable = Nothing
    End Sub

    ''' <summary>
    ''' Sets up the window, date picker and option state, then builds the first report.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Text = Resources2.StringTable.GetString2(316692)
            Me._reportData = New ReportDataSet12
            Me._calculator = New ReportController

            With Me.dtpDate

                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat

                ' Only the upper end is clamped. A date after AppState.ReferenceDate is replaced by
                ' it before MaxDate is applied.
                If Me._reportDate.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                Else
                    .Value = Me._reportDate
                End If

                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate

                .CalendarTodayDate = AppState.ReferenceDate

            End With

            ' Replaces the placeholder token in the check box caption with
            ' AppState.MessageTokenOne.
            chkNoShowGuest.Text = chkNoShowGuest.Text.Replace("%guestType%", AppState.MessageTokenOne)


            If AppState.StatusBarText <> "" Then
                btnEmailMe.Visible = True
            Else
                btnEmailMe.Visible = False
            End If

            ApplyOptionVisibility()
            ' Passes Load's own sender and e, so the report is built exactly as if btnShow had
            ' been clicked.
            GenerateReport(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316700), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When analysis options are enabled, the check boxes start from the stored AppState flags.
    ''' Otherwise both are hidden and btnShow moves to the fixed point (471, 2) to fill the gap.
    ''' </summary>
    Private Sub ApplyOptionVisibility()
        Try
            If AppState.ShowAnalysisOptions Then
                Me.chkBSAnalysis.Checked = AppState.IsMapDirty
                Me.chkNoShowGuest.Checked = AppState.IsMapReadOnly
            Else
                Me.chkBSAnalysis.Visible = False
                Me.chkNoShowGuest.Visible = False
                Me.btnShow.Location = New Point(471, 2)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316704), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Persists only the check boxes whose state differs from AppState: each one updates the
    ''' AppState flag and stores it through KeyValueStore.SetValue. It then reapplies the check
    ''' boxes' visibility from AppState.ShowAnalysisOptions.
    ''' </summary>
    Private Sub SaveOptions()
        Dim cls As KeyValueStore = Nothing
        Try

            cls = New KeyValueStore

            If AppState.IsMapDirty <> Me.chkBSAnalysis.Checked Then
                AppState.IsMapDirty = Me.chkBSAnalysis.Checked
                cls.SetValue(Resources2.StringTable.GetString2(316708), AppState.IsMapDirty)
            End If

            If AppState.IsMapReadOnly <> Me.chkNoShowGuest.Checked Then
                AppState.IsMapReadOnly = Me.chkNoShowGuest.Checked
                cls.SetValue(Resources2.StringTable.GetString2(316712), AppState.IsMapReadOnly)
            End If

            Me.chkBSAnalysis.Visible = AppState.ShowAnalysisOptions
            Me.chkNoShowGuest.Visible = AppState.ShowAnalysisOptions

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316716), ex.Message, "")
        Finally
            If Not cls Is Nothing Then
                cls = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report for dtpDate's value. The order of calls matters: the bounds are
    ''' set before PopulateTotals uses them, the data rows are filled before SetDataSource, and the
    ''' output mode is handled last.
    ''' </summary>
    Private Sub GenerateReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim path As String = ""
        ' LicenseKey is joined to the file name without a separator, so it must end with one.
        Dim filePath As String = AppState.LicenseKey & "reports\rarsummary.rpt"

        Try
            Me._hasExcludedItems = False
            ' Saving first makes the AppState flags read later in this method match the check
            ' boxes as they are now.
            SaveOptions()
            If Me._reportDocument IsNot Nothing Then
                Me._reportViewer.ReportSource = Nothing
                Me._reportDocument.Close()
                Me._reportDocument.Dispose()
            End If
            Me._reportDocument = New ReportDocument
            Me._reportDocument.Load(filePath)
            Me._branchCode = DateFormatting.FormatDate(CStr(Me.dtpDate.Value.Date), False, True, True)
            ' The month bound is the first six characters of the formatted date followed by "00",
            ' and the year bound is the first four followed by "0101". For example, a formatted
            ' date of "20240315" gives "20240300" and "20240101". All three totals pass
            ' _branchCode as the second argument, so they differ only in this first bound.
            Me._branchCode2 = Mid(Me._branchCode, 1, 6) & "00"
            Me._middleBound = Mid(Me._branchCode, 1, 4) & "0101"

            ' Resetting the totals and clearing the table stops a repeated run on the same form
            ' from carrying over earlier values or rows.
            _dayTotal = 0
            _monthTotal = 0
            _thirdBase = 0
            Me._reportData.Tables(Resources2.StringTable.GetString2(316732)).Rows.Clear()

            ' PopulateTotals adds the summary row and the per-category rows that the calls below
            ' build on.
            PopulateTotals()

            AddPeriodSummaryRow()
            LoadReport()
            AddTotalSummaryRow()

            BuildReport()
            FillCategoryThreeReport()
            FillCategoryFourFiveSixReport()
            FillBasicReport()

            ' The detailed and summary loads run only when analysis options are enabled.
            If AppState.ShowAnalysisOptions Then
                LoadDetailedReport()
                LoadSummaryReport()
            End If
            BuildReport2()

            ' The breakdown rows need the analysis options and at least one of the two check box
            ' flags.
            If AppState.ShowAnalysisOptions And (AppState.IsMapDirty Or AppState.IsMapReadOnly) Then
                FillBreakdownRows()
            End If
            BuildSummaryRows()
            BuildDetailedRows()

            ' The header text objects are filled only after the data calls above, and before the
            ' fonts are applied.
            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316736), Me._reportDocument).Text = AppState.headerText1
            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316740), Me._reportDocument).Text = AppState.CurrentUser
            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316744), Me._reportDocument).Text = AppState.ContactInfo
            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316748), Me._reportDocument).Text = AppState.CurrentModule
            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316752), Me._reportDocument).Text = Format(Me.dtpDate.Value.Date, AppState.dateFormat)
            ApplyReportFonts()
            Me._calculator.SetFieldFont("IMGPHOTO", Me._reportDocument)

            Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316760), Me._reportDocument).Text = AppState.DisabledMessage

            Me._calculator.SetReportFooter(Me._reportDocument, Resources2.StringTable.GetString2(316764))
            Me._calculator.SetReportDates(Me._reportDocument, Resources2.StringTable.GetString2(316768), Resources2.StringTable.GetString2(316772))
            ' Binding happens after every table is filled, so the report sees the complete
            ' dataset.
            Me._reportDocument.SetDataSource(Me._reportData)

            If Me._exportToFile Then

                ' The export target directory is created first if it is missing.
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If
                Me._calculator.ExportReportToDisk(Me._reportDocument, Resources2.StringTable.GetString2(316776), "", "")
                ' After an export the form closes unless printing was also requested, in which
                ' case the print block below still runs.
                If Not _printOnly Then
                    Me.Close()
                End If
            End If

            If Me._printOnly Then
                ' Prints one collated copy; start and end pages of 0 print the whole report.
                Me._reportDocument.PrintToPrinter(1, True, 0, 0)
                ' Close does not leave this method, so the viewer setup below still runs before
                ' the form closes.
                Me.Close()
            End If

            With Me._reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' When parameters are shown, the controller gets the report's name, date, kind and
            ' document, and replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                Me._calculator.ReportName = Resources2.StringTable.GetString2(316780)
                Me._calculator.ReportDate = DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True)
                Me._calculator.ReportKind = 1
                Me._calculator.ReportDocument = Me._reportDocument
                Me._calculator.ReplaceToolbarButtons(Me._reportViewer)

                With Me._calculator
                    .ReportName = Resources2.StringTable.GetString2(316784)
                    .ReportDate = DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = Me._reportDocument
                    .ReplaceToolbarButtons(Me._reportViewer)
                End With
            End If

            Me.Controls.Add(Me._reportViewer)

            ' The source is assigned last, after the viewer is on the form and the document is
            ' fully populated.
            Me._reportViewer.ReportSource = Me._reportDocument

        Catch wex As Win32Exception

            ' A print dialog the user cancelled (Win32 error 1223) closes the form without any
            ' message. Every other Win32 error goes to HandleError like the general catch below.
            If wex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316788), wex.Message, "")
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316792), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Computes the day, month and year totals and adds them as one Total row to SummaryTable. It
    ''' then handles categories 0, 1 and 2 in turn: loaded rows first go through TryRunReport and
    ''' FillReportRows, and otherwise a positive year total alone triggers FillCategoryRows.
    ''' </summary>
    Private Sub PopulateTotals()
        Dim flagSelfHostedLaptopOPMS As Boolean = False
        Dim tempDataTable As DataTable = Nothing
        Dim tempDataRow As DataRow = Nothing
        Dim tempAR As TaxReportBuilder2 = Nothing

        Try
            Me._rowFlags = New Dictionary(Of Integer, Boolean)
            Me._rowFlags.Clear()
            Me._hasExcludedItems = False

            ' Each call takes a lower and an upper bound. The upper bound is always _branchCode,
            ' so the day range is the single date and the month and year ranges end on it.
            Me._dayTotal = GetTotal(Me._branchCode, Me._branchCode)
            Me._monthTotal = GetTotal(Me._branchCode2, Me._branchCode)
            Me._thirdBase = GetTotal(Me._middleBound, Me._branchCode)

            ' Of these per-source values, only the year ones are tested below to decide which
            ' categories get rows.
            Dim tempFirst_TotalDay As Double = LookupAmountFirst(Me._branchCode, Me._branchCode)
            Dim tempFirst_TotalMTD As Double = LookupAmountFirst(Me._branchCode2, Me._branchCode)
            Dim tempFirst_TotalYTD As Double = LookupAmountFirst(Me._middleBound, Me._branchCode)

            Dim tempSecond_TotalDay As Double = LookupAmountSecond(Me._branchCode, Me._branchCode)
            Dim tempSecond_TotalMTD As Double = LookupAmountSecond(Me._branchCode2, Me._branchCode)
            Dim tempSecond_TotalYTD As Double = LookupAmountSecond(Me._middleBound, Me._branchCode)

            Dim tempThird_TotalDay As Double = LookupAmountThird(Me._branchCode, Me._branchCode)
            Dim tempThird_TotalMTD As Double = LookupAmountThird(Me._branchCode2, Me._branchCode)
            Dim tempThird_TotalYTD As Double = LookupAmountThird(Me._middleBound, Me._branchCode)

            Dim tempValue1_TotalDay As Double = QueryReportValue1(Me._branchCode, Me._branchCode)
            Dim tempValue1_TotalMTD As Double = QueryReportValue1(Me._branchCode2, Me._branchCode)
            Dim tempValue1_TotalYTD As Double = QueryReportValue1(Me._middleBound, Me._branchCode)

            Dim tempValue2_TotalDay As Double = QueryReportValue2(Me._branchCode, Me._branchCode)
            Dim tempValue2_TotalMTD As Double = QueryReportValue2(Me._branchCode2, Me._branchCode)
            Dim tempValue2_TotalYTD As Double = QueryReportValue2(Me._middleBound, Me._branchCode)

            Dim tempValue3_TotalDay As Double = QueryReportValue3(Me._branchCode, Me._branchCode)
            Dim tempValue3_TotalMTD As Double = QueryReportValue3(Me._branchCode2, Me._branchCode)
            Dim tempValue3_TotalYTD As Double = QueryReportValue3(Me._middleBound, Me._branchCode)

            tempDataRow = Me._reportData.SummaryTable.NewRow()
            tempDataRow(Resources2.StringTable.GetString2(316796)) = Resources2.StringTable.GetString2(316800)
            tempDataRow(Resources2.StringTable.GetString2(316804)) = Format(Me._dayTotal, AppState.numberFormat)
            tempDataRow(Resources2.StringTable.GetString2(316808)) = Format(Me._monthTotal, AppState.numberFormat)
            tempDataRow(Resources2.StringTable.GetString2(316812)) = Format(Me._thirdBase, AppState.numberFormat)
            ' Marks the row as a Total row for the report.
            tempDataRow(Resources2.StringTable.GetString2(316816)) = RowKind.Total       'default total
            Me._reportData.SummaryTable.Rows.Add(tempDataRow)

            tempAR = New TaxReportBuilder2
            ' The result decides whether report tables and data are loaded for any of the three
            ' categories.
            flagSelfHostedLaptopOPMS = tempAR.SubmitReport(Me._middleBound, Me._branchCode, 1)
            tempAR = Nothing

            tempDataTable = New DataTable

            If flagSelfHostedLaptopOPMS Then
                LoadReportTables()
                LoadDataAndExclusions(1, 0, tempDataTable)
            End If

            ' With loaded rows, FillCategoryRows runs only when TryRunReport succeeds, but
            ' FillReportRows always runs; with no rows, a positive first year total still adds
            ' category rows.
            If tempDataTable.Rows.Count > 0 Then
                If TryRunReport(1, 0) Then
                    FillCategoryRows(0)
                End If
                FillReportRows(tempDataTable, 0)
            ElseIf tempFirst_TotalYTD > 0 Then
                FillCategoryRows(0)
            End If
            tempDataTable = Nothing

            tempDataTable = New DataTable

            ' Category 1 is entered when either year value is positive, but without loaded rows
            ' only a positive second year total adds category rows.
            If tempSecond_TotalYTD > 0 Or tempValue2_TotalYTD > 0 Then
                If flagSelfHostedLaptopOPMS Then
                    LoadDataAndExclusions(1, 1, tempDataTable)
                End If
                If tempDataTable.Rows.Count > 0 Then
                    If TryRunReport(1, 1) Then
                        FillCategoryRows(1)
                    End If
                    FillReportRows(tempDataTable, 1)
                ElseIf tempSecond_TotalYTD > 0 Then
                    FillCategoryRows(1)
                End If
            End If

            tempDataTable = Nothing
            tempDataTable = New DataTable

            ' Inside this branch the third year total is already positive, so the Else always
            ' fills category 2 rows.
            If tempThird_TotalYTD > 0 Then
                If flagSelfHostedLaptopOPMS Then
                    LoadDataAndExclusions(1, 2, tempDataTable)
                End If
                If tempDataTable.Rows.Count > 0 Then
                    If TryRunReport(1, 2) Then
                        FillCategoryRows(2)
                    End If
                    FillReportRows(tempDataTable, 2)
                Else
                    FillCategoryRows(2)
                End If
            End If

            tempDataRow = Nothing
            ' The flag was reset at the top of this method, so the note text appears only when one
            ' of the fill calls in between set it.
            If Me._hasExcludedItems = True Then
                Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316820), Me._reportDocument).Text = Resources2.StringTable.GetString2(316824)
            Else
                Me._calculator.FindTextObject(Resources2.StringTable.GetString2(316828), Me._reportDocument).Text = ""
            End If

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316832), ex.Message, "")
        Finally
            tempAR = Nothing
            tempDataTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a text query on the shared AppState.DbConnection, which must already be open, and binds
    ''' each dictionary entry as a named parameter with a string value. It reads each row into a new
    ''' dictionary that maps an integer key column to a double value column. An empty result gives
    ''' an empty dictionary. A repeated key makes Add throw, and the error goes to HandleError with
    ''' the rows read so far kept.
    ''' </summary>
    Private Sub QueryValues(ByVal sqlStr As String, ByVal dicParameter As Dictionary(Of String, String), ByRef values As Dictionary(Of Integer, Double))
        Dim sqlCommand As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim key As String

        Try
            sqlCommand = New SqlCommand
            ' The ByRef dictionary is replaced before the query runs, so the caller gets a fresh
            ' dictionary even when the query fails.
            values = New Dictionary(Of Integer, Double)

            With sqlCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlStr
                For Each key In dicParameter.Keys
                    ' AddWithValue with String values sends every parameter as a string, so the
                    ' SQL has to accept or convert text for numeric or date comparisons.
                    .Parameters.AddWithValue(key, dicParameter(key))
                Next
                reader = .ExecuteReader()
            End With

            If reader.HasRows Then
                While reader.Read()
                    values.Add(CInt(reader(Resources2.StringTable.GetString2(316836))), CDbl(reader(Resources2.StringTable.GetString2(316840))))
                End While
            End If
            reader.Read()

        Catch ex As Exception
            AppState.HandleError(_errorCaption & Resources2.StringTable.GetString2(316844), ex.Message, "")
        Finally
            ' The reader is closed in Finally, so the shared connection is free for the next
            ' command even after an error.
            If Not reader Is Nothing Then
                reader.Close()
            End If
            reader = Nothing
            sqlCommand = Nothing
        End Try
    End Sub

#End Region

End Class
