' Lets the user pick a date range, then builds and shows (or prints) a Crystal Reports document
' for that range. ShowReport stores the print-directly flag and opens the form modally. The Load
' handler creates the dataset and controller, sets default dates and limits on both pickers, and
' runs LoadReport once; btnShow reruns LoadReport. LoadReport loads a fresh report file, derives
' current and prior-year date strings, clears and refills the dataset through a fixed sequence of
' builder calls, fills named text objects, then either prints and closes or hosts the report in
' the viewer. FormClosed detaches the viewer and releases the report, dataset and controller.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReportForm7
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnShow As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel

    ''' <summary>
    ''' Prefix for every error this form passes to AppState.HandleError; a suffix names the failing
    ''' method.
    ''' </summary>
    Private _moduleName As String = ResourceStrings.StringTable.GetString2(382264)
    Private _reportData As ReportDataSet7

    Private _report As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created once with the form and reused by every LoadReport run; its ReportSource is cleared
    ''' before each report it has shown is closed.
    ''' </summary>
    Private _viewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    Private _amountOne As Double
    Private _amountTwo As Double
    Private _amountThree As Double
    Private _amountFour As Double
    Private _amountFive As Double
    Private _amountSix As Double

    Private _currentYear As String
    Private _priorYear As String

    Private _fromDate As String
    Private _toDate As String
    Private _priorFromDate As String
    Private _priorToDate As String

    ''' <summary>
    ''' Must be set before the form loads, because LoadReport runs inside the Load handler and reads
    ''' it there.
    ''' </summary>
    Private _printDirectly As Boolean = False

    Private _controller As ReportController

#Region " Constructor and Loads "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeControls()

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal e As Boolean)
        ' The designer container is disposed only on an explicit Dispose call, and the base
        ' dispose runs in Finally so that a failure there cannot skip it.
        Try
            If e AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(e)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeControls()
        ' Position, size and caption text come from the form's resource file through
        ' ApplyResources rather than from code.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm7))
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.btnShow = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.ToLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        ' Layout stays suspended while the controls are configured and added, and resumes once at
        ' the end.
        Me.SuspendLayout()
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Values.Text = resources.GetString("btnShow.Values.Text")
        '
        'dtpToDate
        '
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Name = "dtpToDate"
        '
        'ToLabel
        '
        resources.ApplyResources(Me.ToLabel, "kryTo")
        ' The label's resource key and Name are "kryTo", not its field name, so resource lookups
        ' must use "kryTo".
        Me.ToLabel.Name = "kryTo"
        Me.ToLabel.Values.Text = resources.GetString("kryTo.Values.Text")
        '
        'ReportForm7
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.btnShow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ReportForm7"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region " Functions and Methods "

    ''' <summary>
    ''' Displays the form
    ''' </summary>
    ''' <param name="printDirectly">true to send the report straight to the printer; otherwise false</param>
    ''' <remarks></remarks>
    Public Sub ShowReport(ByVal printDirectly As Boolean)

        Try

            ' The flag is stored before ShowDialog because the report is built during Load, and
            ' ShowDialog blocks until the form closes.
            _printDirectly = printDirectly

            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(_moduleName & "-ShowForm", ex.Message, "")
        End Try

    End Sub

    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            _reportData = Nothing

            ' The viewer is detached before the document is closed so it never holds a disposed
            ' report.
            _viewer.ReportSource = Nothing
            If _report IsNot Nothing Then
                _report.Close()
                _report.Dispose()
            End If
            _report = Nothing

            _controller = Nothing

        Catch ex As Exception
            AppState.HandleError(_moduleName & "-UnLoads", ex.Message, "")
        End Try

    End Sub

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.AllowFormChrome

            _reportData = New ReportDataSet7
            _controller = New ReportController

            With dtpFromDate
                ' Subtracting (Day - 1) days moves the date to the first of that month: on the
                ' 17th, AddDays(-16) lands on the 1st.
                .Value = AppState.LastBusinessDate.AddDays(-(AppState.LastBusinessDate.Day - 1))
                ' Both pickers share the same bounds, from AppState.LastClosedDate to
                ' AppState.ReferenceDate.
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With

            With dtpToDate
                .Value = AppState.LastBusinessDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With

            ' The initial report is built during Load with the default range; later runs come from
            ' btnShow.
            LoadReport(sender, e)

        Catch ex As Exception
            AppState.HandleError(_moduleName & ResourceStrings.StringTable.GetString2(382324), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Handles btnShow.Click and is also called directly by OnFormLoad, so it must cope with an
    ''' earlier report still being shown.
    ''' </summary>
    Private Sub LoadReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click

        Dim reportPath As String

        reportPath = AppState.LicenseKey & ResourceStrings.StringTable.GetString2(382328)

        Try
            ' Any earlier document is detached from the viewer, closed and disposed before a new
            ' one is loaded, so each click starts from a freshly loaded report file.
            If _report IsNot Nothing Then
                _viewer.ReportSource = Nothing
                _report.Close()
                _report.Dispose()
            End If
            _report = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            _report.Load(reportPath)

            _fromDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
            _toDate = DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True)

            ' The prior-year strings reuse the picker's month and day with the year reduced by
            ' one, so the prior range mirrors the current one a year earlier.
            _priorFromDate = CStr(dtpFromDate.Value.Year - 1) & Format(dtpFromDate.Value.Month, ResourceStrings.StringTable.GetString2(382332)) & Format(dtpFromDate.Value.Day, ResourceStrings.StringTable.GetString2(382336))
            _priorToDate = CStr(dtpToDate.Value.Year - 1) & Format(dtpToDate.Value.Month, ResourceStrings.StringTable.GetString2(382340)) & Format(dtpToDate.Value.Day, ResourceStrings.StringTable.GetString2(382344))

            _currentYear = Mid(_fromDate, 1, 4) & ResourceStrings.StringTable.GetString2(382348)
            ' CStr of the reduced year gives four digits for any picker year, so Mid(…, 1, 4) is
            ' exactly that year.
            _priorYear = Mid(_priorFromDate, 1, 4) & ResourceStrings.StringTable.GetString2(382352)

            ' The rows are cleared before the builders run so that repeated clicks don't stack
            ' rows from earlier ranges.
            _reportData.ReportTables(ResourceStrings.StringTable.GetString2(382356)).Rows.Clear()

            BuildReportRows()
            BuildSummaryReport()
            BuildSummaryReport2()
            LoadCategoryTotalsA()
            LoadCategoryTotalsB()
            FillIncomeRows()
            FillExpenseRows()
            FillBalanceRows()
            BuildSummary()
            LoadComparisonRows()
            FillControlTable()

            ' Each header text object is looked up by name in the loaded report through the
            ' controller and filled from application state.
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382360), _report).Text = AppState.HeaderText1
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382364), _report).Text = AppState.CurrentUser
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382368), _report).Text = AppState.ContactInfo
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382372), _report).Text = AppState.CurrentModule
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382376), _report).Text = Format(dtpFromDate.Value.Date, AppState.DateFormat)
            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382380), _report).Text = Format(dtpToDate.Value.Date, AppState.DateFormat)

            _controller.SetReportFooter(_report, ResourceStrings.StringTable.GetString2(382384))
            _controller.SetReportDates(_report, ResourceStrings.StringTable.GetString2(382388), ResourceStrings.StringTable.GetString2(382392))

            FitFontsToSpace()

            _controller.FindTextObject(ResourceStrings.StringTable.GetString2(382396), _report).Text = AppState.DisabledMessage

            ' The data source is bound only after every table is filled and the text objects are
            ' set.
            _report.SetDataSource(_reportData)

            If _printDirectly Then
                ' PrintToPrinter prints one collated copy, and 0, 0 as start and end page means
                ' all pages; the form closes without ever showing the viewer.
                _report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Exit Sub
            End If

            With _viewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            ' The viewer fills the form and covers the date pickers and the button it docks over.
            Me.Controls.Add(_viewer)
            _viewer.ReportSource = _report

            ' The controller's toolbar buttons replace the viewer's only when
            ' AppSettings.ShowParameters is on; ReportKind 3 is passed as given.
            If AppSettings.ShowParameters Then
                With _controller
                    .ReportName = ResourceStrings.StringTable.GetString2(382400)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 3
                    .ReportDocument = _report
                    .ReplaceToolbarButtons(_viewer)
                End With
            End If

        Catch ex As System.ComponentModel.Win32Exception
            ' 1223 is the Win32 code for an operation the user cancelled, for example a dismissed
            ' printer dialog, so the form just closes instead of reporting an error.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(_moduleName & ResourceStrings.StringTable.GetString2(382404), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(_moduleName & ResourceStrings.StringTable.GetString2(382408), ex.Message, "")
        End Try

    End Sub
#End Region

End Class
