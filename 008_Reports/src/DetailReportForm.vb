'-------------------------------------------------------
'#Import Crystal report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
'-------------------------------------------------------
''' <summary>
''' Modal sales-log report covering a given number of days back. It is built once, when the form
''' loads.
''' </summary>
Public Class DetailReportForm
    ''' <summary>
    ''' Prefixed to every error message this form reports.
    ''' </summary>
    Private _strClassName As String = Global.Reports.ResourceStrings.StringTable.GetString2(356064)
    Private _cDs As GuestMessageDataSet

    Private _cRpt As ReportDocument

    Private _cRptViewer As New CrystalReportViewer

    Private _cRptLib As ReportController
    ''' <summary>
    ''' Set by ShowReportDialog before the form is shown, and read by Data_Load as the query filter.
    ''' </summary>
    Private _iDaysAgo As Integer

    ''' <summary>
    ''' Stores the day count before ShowDialog, because Form_Load runs while the dialog opens and
    ''' builds the report from it; the call returns only once the dialog closes.
    ''' </summary>
    Public Sub ShowReportDialog(ByVal iDaysAgo As Integer)
        Try
            _iDaysAgo = iDaysAgo
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356068), ex.Message, "")
        End Try

    End Sub

#Region "Form"

    Private Sub Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _cDs = Nothing
        ' The viewer is detached before the document is closed and disposed.
        _cRptViewer.ReportSource = Nothing
        If _cRpt IsNot Nothing Then
            _cRpt.Close()
            _cRpt.Dispose()
        End If
        _cRpt = Nothing
        _cRptLib = Nothing
    End Sub

    ''' <summary>
    ''' Builds the report once, in order: load the document, fix the title, fill the summary table,
    ''' set header and footer text, fill the data table, then bind the dataset and show it.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim _strReport As String

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            _cDs = New GuestMessageDataSet

            _cRptLib = New ReportController

            _strReport = AppState.LicenseKey & Global.Reports.ResourceStrings.StringTable.GetString2(356072)
            _cRpt = New ReportDocument

            _cRpt.Load(_strReport)

            UpdateTitle()

            ' Both tables of _cDs are filled before SetDataSource below, so the report sees all
            ' rows when it binds.
            Summary_Load()

            ' Text Field
            With _cRptLib
                .FindTextObject("gstrAddress1", _cRpt).Text = AppState.headerText1
                .FindTextObject("gstrAddress2", _cRpt).Text = AppState.CurrentUser
                .FindTextObject("gstrContact1", _cRpt).Text = AppState.ContactInfo
                .FindTextObject("gstrContact2", _cRpt).Text = AppState.CurrentModule

            End With

            With _cRptLib
                .SetReportFooter(_cRpt, Global.Reports.ResourceStrings.StringTable.GetString2(356092))
                .SetReportDates(_cRpt, Global.Reports.ResourceStrings.StringTable.GetString2(356096), Global.Reports.ResourceStrings.StringTable.GetString2(356100))
            End With

            Data_Load()

            With _cRptViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(_cRptViewer)

            _cRpt.SetDataSource(_cDs)

            _cRptViewer.ReportSource = _cRpt


            ' Controller settings and toolbar replacement apply only when ShowParameters is on.
            If AppSettings.ShowParameters Then
                With _cRptLib
                    'assigned path and the file name 
                    .ReportName = AppState.MessageTokenOne & Global.Reports.ResourceStrings.StringTable.GetString2(356104)

                    'criteria to filter the report database
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)

                    .ReportKind = 7
                    'assined the report document according to the file path and name
                    .ReportDocument = _cRpt

                    ' viewer to show the report out
                    .ReplaceToolbarButtons(_cRptViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356108), ex.Message, "")
            Exit Sub
        End Try
    End Sub

#End Region

#Region "Report Library"

    ''' <summary>
    ''' Swaps a resource-string token in the designer title for AppState.MessageTokenOne; Replace
    ''' leaves the title unchanged when the token is absent.
    ''' </summary>
    Private Sub UpdateTitle()
        Me.Text = Replace(Me.Text, Global.Reports.ResourceStrings.StringTable.GetString2(356112), AppState.MessageTokenOne)
    End Sub

    ''' <summary>
    ''' Clears the named table and refills it through the shared AppState.SqlAdapter, which is
    ''' replaced and disposed on each call; an error is reported and leaves the table as Fill left
    ''' it.
    ''' </summary>
    Private Sub Summary_Load()
        Dim _strSQLStatement As String = ""
        Try
            _strSQLStatement = Global.Reports.ResourceStrings.StringTable.GetString2(356116)

            _cDs.TableList(Global.Reports.ResourceStrings.StringTable.GetString2(356120)).Rows.Clear()

            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(_strSQLStatement, AppState.DbConnection)
            AppState.SqlAdapter.Fill(_cDs, Global.Reports.ResourceStrings.StringTable.GetString2(356124))
            AppState.SqlAdapter.Dispose()

        Catch exSql As SqlClient.SqlException
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356128), exSql.Message, "")
        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356132), ex.Message, "")
        End Try
    End Sub

    Private Sub Data_Load()
        Dim _strSQLStatement As String = ""
        Try

            ' The day count is written into the query text, so 3 gives "... WHERE _iDaysAgoScreen
            ' = 3".
            _strSQLStatement = "SELECT * FROM dbo.GState() WHERE  _iDaysAgoScreen = " & CStr(_iDaysAgo) & ""

            ' Clearing first means a repeated load replaces rows instead of adding to them.
            _cDs.TableList(Global.Reports.ResourceStrings.StringTable.GetString2(356140)).Rows.Clear()

            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(_strSQLStatement, AppState.DbConnection)
            AppState.SqlAdapter.Fill(_cDs, Global.Reports.ResourceStrings.StringTable.GetString2(356144))
            AppState.SqlAdapter.Dispose()

        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356148), ex.Message, "")
            Exit Sub
        End Try
    End Sub
#End Region

End Class
