' Shows a Crystal Reports document filled from a SQL query in a modal form, or prints it without
' showing it. ShowReport stores the SQL fragments, the print flag and the parameters, then opens
' the dialog. Load reads those fields, so ShowReport must set them first. Load loads the report
' template and sets its header text objects. It then builds and runs the query into the dtEvent
' table, binds the data set, and either prints and closes or docks a viewer. FormClosed closes and
' disposes the report document.
Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports ComponentFactory.Krypton.Toolkit

Public Class ReportViewerForm2

#Region " Class Member Declarations "
    Private mstrModuleName As String = "ReportViewerForm2"
    ''' <summary>
    ''' Data set whose dtEvent table receives the query rows and becomes the report's data source.
    ''' </summary>
    Private mobjReportDS As ReportDataSet40
    Private mcrpReportDocument As ReportDocument
    ''' <summary>
    ''' Created with the form but added to Controls only when the report is not being printed.
    ''' </summary>
    Private mcrvReportViewer As New CrystalReportViewer
    Private mblnPrint As Boolean
    Private mobjCommon As ReportController
    ''' <summary>
    ''' Appended verbatim after the select text (and after the where text, when there is a
    ''' condition) when the query is built.
    ''' </summary>
    Private mstrReportSelection As String
    Private mstrReportCondition As String
    ''' <summary>
    ''' Maps parameter names to string values. Each entry is added to the select command.
    ''' </summary>
    Private mdicParameter As Dictionary(Of String, String)
#End Region

#Region " Constructors "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region

#Region " Form Events "
    ''' <summary>
    ''' The null check covers a Load that failed before the document was created. Close and then
    ''' Dispose release the loaded report.
    ''' </summary>
    Private Sub frmRepDisplay_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mobjReportDS = Nothing
        If mcrpReportDocument IsNot Nothing Then
            mcrpReportDocument.Close()
            mcrpReportDocument.Dispose()
        End If
        mcrpReportDocument = Nothing
        mobjCommon = Nothing
    End Sub
    Private Sub frmRepDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strProcedureName As String = String.Concat(mstrModuleName, "frmRepDisplay_Load")
        Dim strReportFullPath As String
        Dim strSQLSelect As String

        Dim objReportConn As SqlClient.SqlDataAdapter
        Dim strKey As String
        Try
            strSQLSelect = ""
            'To show Icon in the caption of the screens to provide visual support to the user
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            mobjReportDS = New ReportDataSet40
            mobjCommon = New ReportController
            mcrpReportDocument = New ReportDocument
            ' The report file path is AppState.LicenseKey followed by ConstRepName.
            strReportFullPath = String.Concat(AppState.LicenseKey, ConstRepName)
            mcrpReportDocument.Load(strReportFullPath)
            ' An exception from any of these lookups jumps to the general Catch, so no data is
            ' loaded.
            mobjCommon.FindTextObject(ConstRepNameField, mcrpReportDocument).Text = AppState.headerText1
            mobjCommon.FindTextObject(ConstCorpNameField, mcrpReportDocument).Text = AppState.CurrentUser
            mobjCommon.FindTextObject(ConstHeadingField, mcrpReportDocument).Text = AppState.ContactInfo
            mobjCommon.FindTextObject(ConstPageNoField, mcrpReportDocument).Text = AppState.CurrentModule
            mobjCommon.FindTextObject(ConstDateField, mcrpReportDocument).Text = AppState.DisabledMessage

            mobjCommon.SetReportFooter(mcrpReportDocument, ConstDateSection)

            mobjCommon.SetReportDates(mcrpReportDocument, ConstParameterSelectionSection, ConstParameterSelectionList)

            ' The query is built as select, then the where text only when a condition is given,
            ' then " selection condition ". A condition of Nothing compares equal to "" in VB, so
            ' it adds no where text.
            strSQLSelect = ConstSQLSelect
            If mstrReportCondition <> "" Then
                strSQLSelect = String.Concat(strSQLSelect, ConstSQLWhere)

            End If
            strSQLSelect = String.Concat(strSQLSelect, " ", mstrReportSelection, " ", mstrReportCondition, " ")

            ' Clearing first means the table holds only this query's rows.
            mobjReportDS.dtEvent.Clear()
            objReportConn = New SqlClient.SqlDataAdapter(strSQLSelect, AppState.DbConnection)
            If mdicParameter IsNot Nothing Then
                ' Keys must match the parameter names used in the SQL fragments. AddWithValue
                ' infers the type from each string value.
                For Each strKey In mdicParameter.Keys
                    objReportConn.SelectCommand.Parameters.AddWithValue(strKey, mdicParameter.Item(strKey))
                Next
            End If
            ' The adapter opens and closes the connection itself if it is closed.
            objReportConn.Fill(mobjReportDS.dtEvent)
            mcrpReportDocument.SetDataSource(mobjReportDS)

            If mblnPrint Then
                ' One copy, collated. A 0, 0 page range prints every page. The form then closes
                ' from inside Load.
                mcrpReportDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                With mcrvReportViewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(mcrvReportViewer)
                mcrvReportViewer.ReportSource = mcrpReportDocument
            End If

            ' This runs whatever the print flag is, and points the controller at the loaded
            ' document before it replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With mobjCommon
                    .ReportName = "ReportDisplayUpdateLog"
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 7
                    .ReportDocument = mcrpReportDocument
                    .ReplaceToolbarButtons(mcrvReportViewer)
                End With
            End If
        Catch ex As Win32Exception
            ' Native error code 1223 closes the form without reporting. Every other Win32 error is
            ' passed to HandleError.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(strProcedureName, ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(strProcedureName, ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Public Interface "
    Public Sub ShowReport(ByVal pstrReportSelection As String, ByVal pstrReportCondition As String, ByVal pblnPrint As Boolean, ByVal dicParameter As Dictionary(Of String, String))
        Dim strProcedureName As String = String.Concat(mstrModuleName, "ShowForDisplay")
        Try
            mstrReportSelection = pstrReportSelection
            mstrReportCondition = pstrReportCondition
            mblnPrint = pblnPrint
            mdicParameter = dicParameter
            ' The fields are assigned before ShowDialog because Load, which fires inside this
            ' call, reads them.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strProcedureName, ex.Message, "")
        End Try
    End Sub
#End Region

End Class
