' Builds and shows a Crystal Reports view of the rows in a KryptonDataGridView, choosing one of
' two row layouts and report files by an integer report type. ShowReport is the entry point: it
' stores the type, sort text and print flag, re-applies the grid's sort, copies the rows into a
' ReportDataSet7 and opens the form modally. Opening the form runs the Load handler, which reads
' those stored fields and the call totals summed during the copy, loads the report file, fills its
' text objects and binds the dataset. The report is then either printed and the form closed, or
' shown in an embedded CrystalReportViewer. Closing the form closes and disposes the document.
Imports ComponentFactory.Krypton.Toolkit

Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
''' <summary>
''' Modal form that must be opened through ShowReport, because its Load handler depends on the
''' fields and dataset that method sets.
''' </summary>
Public Class ReportViewerForm10
#Region "Declarations"
    ''' <summary>
    ''' Prefix put before every error message this form sends to AppState.HandleError.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(355012)
    Private _isPrint As Boolean
    ''' <summary>
    ''' Set only by ShowReport. FillDataWithReport and the Load handler both branch on it, so the
    ''' table filled and the report file loaded always belong to the same layout group.
    ''' </summary>
    Private _reportType As Integer 'selects the report layout
    Private _sortOrder As Integer
    Private _sortDescription As String = "" 'sort description shown on the report
    ''' <summary>
    ''' Created anew on each fill, bound to the report in Load and released on close.
    ''' </summary>
    Private _myFDReports As ReportDataSet7 'fd reports dataset
    Private _oReportDocument As ReportDocument 'crystal document
    ''' <summary>
    ''' Created with the form, but added to its controls only when the report is not printed
    ''' directly.
    ''' </summary>
    Private _oCRV As CrystalReportViewer = New CrystalReportViewer
    Private _oLayout As ReportController 'helper class to manage CrystalReports
    ''' <summary>
    ''' Running totals of the five slash-separated parts of grid column 8. They are reset at the
    ''' start of each fill and written into the report summary in Load. Each part is parsed as a
    ''' Double, so each sum is converted back to Integer when it is stored.
    ''' </summary>
    Private _TotalResponse As Integer
    Private _TotalIncomplete As Integer
    Private _TotalUnLocatable As Integer
    Private _TotalOther As Integer
    Private _TotalRefusl As Integer

    'Report types
    Private Const QUsersActivitiesColumns As Integer = 0
    ''' <summary>
    ''' Types 0 to 2 share the ClusterDetailsPerDay table and one report file. Types 3 and 4 share
    ''' FieldFollowupReport and another. Any other value matches no branch.
    ''' </summary>
    Private Const QuersEfficiencyColumns As Integer = 1
    Private Const QresponseRateColumns As Integer = 2
    Private Const SelfConductedColumns As Integer = 3
    Private Const QCAuditColumns As Integer = 4

    'Grid columns
    Private Const SampleColumn As Integer = 0
    Private Const ClusterColumn As Integer = 1
    Private Const HouseNumberColumn As Integer = 2
    Private Const HHIDColumn As Integer = 3
    Private Const LineNumberColumn As Integer = 4
    Private Const ContactPersonNameColumn As Integer = 5
    Private Const DesignationColumn As Integer = 6
    Private Const PhoneNumberColumn As Integer = 7
    Private Const CallNumberColumn As Integer = 8
    Private Const OutcomeColumn As Integer = 9
    Private Const Householdmembers As Integer = 10
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Only designer setup happens here; report state is supplied later by ShowReport.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
    End Sub
#End Region

#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    ''' called to initiallize data
    ''' </summary>
    ''' <param name="FDGrid">DataGridView of the form parameter</param>
    ''' <param name="ReportType">Integer selecting the report layout</param>
    ''' <param name="sortOrderValue">Integer describing the sort order</param>
    ''' <param name="sortdescription">String description of the sort shown on the report</param>
    ''' <param name="isPrint">Boolean to indicate prints the document automatically</param>
    Public Sub ShowReport(ByVal FDGrid As KryptonDataGridView, ByVal ReportType As Integer, ByVal sortOrderValue As Integer, ByVal sortdescription As String, ByVal isPrint As Boolean)
        ' Failures while storing, sorting or showing the dialog are reported through HandleError
        ' rather than thrown to the caller; FillDataWithReport reports its own failures.
        Try
            'set values of module level variable
            _reportType = ReportType
            _sortOrder = sortOrderValue
            _sortDescription = sortdescription
            _isPrint = isPrint
            'apply sorting if there is any
            If FDGrid.SortOrder <> SortOrder.None Then
                ' Re-sorting by the current column and direction means rows enter the dataset in
                ' the order the user sees. An unsorted grid is copied as is.
                FDGrid.Sort(FDGrid.Columns(FDGrid.SortedColumn.Index), IIf(FDGrid.SortOrder = SortOrder.Ascending, ListSortDirection.Ascending, ListSortDirection.Descending))
            End If

            'call internal methods
            FillDataWithReport(FDGrid)
            ' Blocks until the form closes. The Load handler fires here and relies on the fields
            ' and dataset set above, so this call must come last.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(355016), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Fill FieldDataSet with the values of DataGridView
    ''' </summary>
    ''' <param name="FDGrid">DataGridView which contains the data</param>
    Private Sub FillDataWithReport(ByVal FDGrid As KryptonDataGridView)
        ' An exception stops the copy at the failing row and is passed to HandleError. Rows and
        ' totals gathered before that row are kept.
        Try
            _myFDReports = New ReportDataSet7
            Dim r As DataRow
            Dim str() As String

            ' Reset so that a second fill does not add to the totals of an earlier one.
            _TotalResponse = 0
            _TotalIncomplete = 0
            _TotalUnLocatable = 0
            _TotalOther = 0
            _TotalRefusl = 0

            'Call helper for filling the data from grid view
            For iRow As Integer = 0 To FDGrid.RowCount - 1
                ' The layout is chosen per row from _reportType, so a value outside 0 to 4 adds no
                ' rows at all.
                Select Case _reportType
                    Case QUsersActivitiesColumns, QuersEfficiencyColumns, QresponseRateColumns
                        ' Grid column 6 is not read in this layout; columns 7 to 10 fill the
                        ' household counts and the enumerator.
                        r = _myFDReports.Tables("ClusterDetailsPerDay").NewRow
                        r.Item("ClusterNo") = FDGrid.Item(0, iRow).Value ' ClusterNo
                        r.Item("Village") = FDGrid.Item(1, iRow).Value  'Village
                        r.Item("SubLocation") = FDGrid.Item(2, iRow).Value ' SubLocation
                        r.Item("Location") = FDGrid.Item(3, iRow).Value  'Location
                        r.Item("District") = FDGrid.Item(4, iRow).Value ' District
                        r.Item("Province") = FDGrid.Item(5, iRow).Value ' Province
                        r.Item("HHs") = FDGrid.Item(7, iRow).Value  'FilesAvailableToFieldTeam
                        r.Item("HHsCollected") = FDGrid.Item(8, iRow).Value  'FilesChecked
                        r.Item("HHsCleared") = FDGrid.Item(9, iRow).Value  'FilesCollected
                        r.Item("Enuname") = FDGrid.Item(10, iRow).Value  'Enumerator
                        ' Column 8 also holds slash-separated counts, which are summed by position
                        ' into the five totals. For example "12/3/1/0/2" adds 12 responses, 3
                        ' incomplete, 1 unlocatable, 0 refusals and 2 other. Parts past the fifth
                        ' are ignored, missing parts add nothing, and a part that is not numeric
                        ' throws.
                        str = Split(CType(FDGrid.Item(8, iRow).Value, String), "/")
                        For index As Integer = 0 To str.Length - 1 Step 1
                            Select Case index
                                Case 0
                                    _TotalResponse = _TotalResponse + CType(str(index), Double)
                                Case 1
                                    _TotalIncomplete = _TotalIncomplete + CType(str(index), Double)
                                Case 2
                                    _TotalUnLocatable = _TotalUnLocatable + CType(str(index), Double)
                                Case 3
                                    _TotalRefusl = _TotalRefusl + CType(str(index), Double)
                                Case 4
                                    _TotalOther = _TotalOther + CType(str(index), Double)
                            End Select
                        Next
                        ' The row is added only after its counts are summed, so a row whose counts
                        ' fail to parse never reaches the table.
                        _myFDReports.Tables("ClusterDetailsPerDay").Rows.Add(r)
                    Case SelfConductedColumns, QCAuditColumns
                        ' Grid column 6 is skipped here too, and column 0 fills both SampleNo and
                        ' ClusterNo.
                        r = _myFDReports.Tables("FieldFollowupReport").NewRow
                        r.Item("SampleNo") = FDGrid.Item(0, iRow).Value  'SampleNo
                        r.Item("ClusterNo") = FDGrid.Item(0, iRow).Value  'SampleNo
                        r.Item("Reason") = FDGrid.Item(1, iRow).Value  'Reason
                        r.Item("Note") = FDGrid.Item(2, iRow).Value  'Notes
                        r.Item("SubLocation") = FDGrid.Item(3, iRow).Value  'SubLocation
                        r.Item("Location") = FDGrid.Item(4, iRow).Value  'Location
                        r.Item("Division") = FDGrid.Item(5, iRow).Value  'Division
                        r.Item("District") = FDGrid.Item(7, iRow).Value  'District
                        r.Item("Enumerator") = FDGrid.Item(8, iRow).Value  'Enumerator
                        r.Item("Date") = FDGrid.Item(9, iRow).Value  'Date
                        r.Item("Time") = FDGrid.Item(10, iRow).Value  'Time
                        _myFDReports.Tables("FieldFollowupReport").Rows.Add(r)
                End Select
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(355124), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The null check covers a close that happens before Load created the document.
    ''' </summary>
    Private Sub frmFDReports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'make everything null when closed to ensure that form is collected by GC and has no memory leak ''
        _myFDReports = Nothing
        _oCRV = Nothing
        If _oReportDocument IsNot Nothing Then
            _oReportDocument.Close()
            _oReportDocument.Dispose()
        End If
        _oReportDocument = Nothing
        _oLayout = Nothing

    End Sub

    ''' <summary>
    ''' Runs when ShowDialog opens the form, after ShowReport has set the type, sort text, print
    ''' flag, dataset and totals.
    ''' </summary>
    Private Sub frmFDReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ReportPath As String = ""
        Try
            ' The icon is taken from TapeChartForm and the chrome setting from AppState.
            Me.Icon = My.Forms.TapeChartForm.Icon
            'store the status of AllowFormChrome before
            Me.AllowFormChrome = AppState.allowFormChrome

            ' A new document and helper are made on each load; the FormClosed handler closes and
            ' disposes the document.
            _oReportDocument = New ReportDocument 'new crystal document
            _oLayout = New ReportController 'set Crystal Reports Helper class

            '' POPULATES ALL TEXT OBJECTS IN THE REPORT''
            ''===========================================''
            Select Case _reportType
                Case QUsersActivitiesColumns, QuersEfficiencyColumns, QresponseRateColumns
                    ' The report file path is AppState.LicenseKey joined with a resource string
                    ' chosen by layout group, so each group's table matches its report file.
                    ReportPath = AppState.LicenseKey + Resources2.StringTable.GetString2(355128)
                Case SelfConductedColumns, QCAuditColumns
                    ReportPath = AppState.LicenseKey + Resources2.StringTable.GetString2(355132)
            End Select

            ' Text objects can be set only after the file is loaded. Each FindTextObject call
            ' looks up a named object in the loaded document, and its Text is then overwritten.
            _oReportDocument.Load(ReportPath) 'loads the rpt file
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355136), _oReportDocument).Text = AppState.headerText1
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355140), _oReportDocument).Text = AppState.CurrentUser
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355144), _oReportDocument).Text = AppState.ContactInfo
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355148), _oReportDocument).Text = AppState.CurrentModule
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355152), _oReportDocument).Text = _sortDescription '                     SortDescription
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355156), _oReportDocument).Text = AppState.DisabledMessage

            Select Case _reportType
                Case QUsersActivitiesColumns, QuersEfficiencyColumns, QresponseRateColumns
                    ' & binds more loosely than +, so the five totals are added together before
                    ' being concatenated. With totals of 12, 3, 1, 0 and 2, the final figure is
                    ' 18.
                    _oLayout.FindTextObject(Resources2.StringTable.GetString2(355160), _oReportDocument).Text = _TotalResponse & Resources2.StringTable.GetString2(355164) & _TotalIncomplete & Resources2.StringTable.GetString2(355168) & _TotalUnLocatable & Resources2.StringTable.GetString2(355172) & _TotalRefusl & Resources2.StringTable.GetString2(355176) & _TotalOther & Resources2.StringTable.GetString2(355180) & _TotalResponse + _TotalIncomplete + _TotalRefusl + _TotalUnLocatable + _TotalOther & Resources2.StringTable.GetString2(355184) '                                      Total Calls
                ' Follow-up layouts get no summary text.
                Case SelfConductedColumns, QCAuditColumns
            End Select

            ' Footer and date fields are set through ReportController using resource-string
            ' arguments.
            _oLayout.SetReportFooter(_oReportDocument, Resources2.StringTable.GetString2(355188))
            _oLayout.SetReportDates(_oReportDocument, Resources2.StringTable.GetString2(355192), Resources2.StringTable.GetString2(355196))

            ' The title starts with AppState.MessageTokenOne and then adds per-type text. It uses
            ' literal values 0 to 4, which match the report-type constants; any other value keeps
            ' only the prefix.
            Dim ReportTitle As String = AppState.MessageTokenOne + Resources2.StringTable.GetString2(355200)
            Select Case _reportType
                Case 0
                    ReportTitle = ReportTitle + Resources2.StringTable.GetString2(355204) + AppState.MessageTokenOne + Resources2.StringTable.GetString2(355208)
                Case 1
                    ReportTitle = ReportTitle + Resources2.StringTable.GetString2(355212) + AppState.MessageTokenOne + Resources2.StringTable.GetString2(355216)
                Case 2
                    ReportTitle = ReportTitle + Resources2.StringTable.GetString2(355220) + AppState.MessageTokenOne + Resources2.StringTable.GetString2(355224)
                Case 3
                    ReportTitle = ReportTitle + Resources2.StringTable.GetString2(355228) + AppState.MessageTokenOne + Resources2.StringTable.GetString2(355232)
                Case 4
                    ReportTitle = ReportTitle + Resources2.StringTable.GetString2(355236) + AppState.MessageTokenOne + Resources2.StringTable.GetString2(355240)
            End Select

            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355244), _oReportDocument).Text = ReportTitle '                  Crystal Report Title

            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355248), _oReportDocument).Text = AppState.MessageTokenOne

            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355252), _oReportDocument).Text = AppState.AppName

            ' The text for this object is a resource string in which one resource token is
            ' replaced by AppState.MessageTokenOne.
            _oLayout.FindTextObject(Resources2.StringTable.GetString2(355256), _oReportDocument).Text = Resources2.StringTable.GetString2(355260).Replace(Resources2.StringTable.GetString2(355264), AppState.MessageTokenOne)

            'link the data to the document
            ''====================================''
            _oReportDocument.SetDataSource(_myFDReports)

            ' The dataset was bound only after all text objects were set. Printing sends one
            ' collated copy with pages 0 to 0, which Crystal treats as all pages.
            If _isPrint = True Then 'if print 
                'prints the document automatically and close
                _oReportDocument.PrintToPrinter(1, True, 0, 0)
                ' Closing inside Load ends the ShowDialog call begun in ShowReport without ever
                ' displaying the report.
                Me.Close()
            Else
                'call crystal report viewer
                ''===========================================''
                With _oCRV
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                ' The viewer is added at run time to fill the form, with the group tree hidden.
                Me.Controls.Add(_oCRV) 'add it to the form
                _oCRV.ReportSource = _oReportDocument 'define the document as its source

                ' With ShowParameters on, ReportController receives a name per report type, the
                ' formatted reference date, kind 7 and the document, and then swaps the viewer's
                ' toolbar buttons. With it off, the default toolbar stays.
                If AppSettings.ShowParameters Then
                    With _oLayout
                        Select Case _reportType
                            Case QUsersActivitiesColumns
                                .ReportName = AppState.MessageTokenOne & Resources2.StringTable.GetString2(355268) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(355272)
                            Case QuersEfficiencyColumns
                                .ReportName = AppState.MessageTokenOne & Resources2.StringTable.GetString2(355276) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(355280)
                            Case QresponseRateColumns
                                .ReportName = AppState.MessageTokenOne & Resources2.StringTable.GetString2(355284) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(355288)
                            Case SelfConductedColumns
                                .ReportName = AppState.MessageTokenOne & Resources2.StringTable.GetString2(355292) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(355296)
                            Case QCAuditColumns
                                .ReportName = AppState.MessageTokenOne & Resources2.StringTable.GetString2(355300) & AppState.MessageTokenOne & Resources2.StringTable.GetString2(355304)
                        End Select

                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportKind = 7
                        .ReportDocument = _oReportDocument
                        .ReplaceToolbarButtons(_oCRV)
                    End With
                End If

            End If

        Catch ex As ComponentModel.Win32Exception
            ' Only native error code 1223 closes the form quietly. Other Win32 errors and all
            ' other exceptions go to HandleError with their own message prefixes.
            If ex.NativeErrorCode = 1223 Then
                'for some reason the form is unloaded
                Me.Close()
            Else
                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(355308), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(355312), ex.Message, "")

        End Try
    End Sub

#End Region

#End Region

End Class
