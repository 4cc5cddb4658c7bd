' Builds and shows a Crystal report for the date in the form's date picker. On load the form
' creates the report document and controller, seeds the picker from AppState.ReferenceDate, then
' runs btnShow_Click. That handler loads the report file, fills its header text objects, queries
' the data through LoadData and binds it. It then either prints and closes, or docks a viewer on
' the form. FormClosed releases the document, so the build only works between Load and close.
#Region " Imports "

Imports System.Data.SqlClient

#End Region

Public Class ReportForm2

#Region " Fields "

    ''' <summary>
    ''' Prefix joined to a per-site suffix in every HandleError call, so each failure point reports
    ''' a distinct code.
    ''' </summary>
    Private errorSource As String = "312488"
    ''' <summary>
    ''' Set by ShowReport before the dialog opens and read in btnShow_Click once data is bound.
    ''' </summary>
    Private printDirectly As Boolean = False

    Private reportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private reportData As ReportData2
    Private reportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private resultTable As DataTable
    Private reportFunctions As ReportController

#End Region

#Region " Constructor "

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' The flag must be set before ShowDialog, because Load fires inside ShowDialog and builds the
    ''' report straight away.
    ''' </summary>
    Public Sub ShowReport(ByVal directPrint As Boolean)

        Try
            Me.printDirectly = directPrint
            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(Me.errorSource & "312520", ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Dim strPath As String = AppState.LicenseKey & "312524"
            Me.reportDocument.Load(strPath)
            ' A fresh dataset is made on every run, and LoadData fills it before SetDataSource
            ' binds it.
            Me.reportData = New ReportData2
            Me.reportFunctions.FindTextObject("312528", Me.reportDocument).Text = AppState.headerText1
            Me.reportFunctions.FindTextObject("312532", Me.reportDocument).Text = AppState.CurrentUser
            Me.reportFunctions.FindTextObject("312536", Me.reportDocument).Text = AppState.ContactInfo
            Me.reportFunctions.FindTextObject("312540", Me.reportDocument).Text = AppState.CurrentModule
            Me.reportFunctions.FindTextObject("312544", Me.reportDocument).Text = AppState.DisabledMessage
            Me.reportFunctions.SetReportDates(Me.reportDocument, "312548", "312552")
            ' Query errors are handled inside LoadData, so the report still binds, possibly with
            ' no rows.
            Me.LoadData()
            Me.reportFunctions.FindTextObject("312556", Me.reportDocument).Text = Me.dtpDate.Value
            Me.reportFunctions.SetReportFooter(Me.reportDocument, "312560")
            Me.reportDocument.SetDataSource(Me.reportData)

            If Me.printDirectly = True Then
                ' One collated copy; start and end page 0 print every page. Exit Sub skips the
                ' viewer setup once the form closes.
                Me.reportDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Exit Sub
            End If

            With Me.reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                ' The export button appears only when AppSettings.ShowParameters is False.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            Me.Controls.Add(Me.reportViewer)
            Me.reportViewer.ReportSource = Me.reportDocument


        Catch ex As System.ComponentModel.Win32Exception
            ' Native code 1223 is a cancelled operation, so the form just closes with no error
            ' report.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(Me.errorSource & "312564", ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(Me.errorSource & "312568", ex.Message, "")
        End Try
    End Sub

    Private Sub ReportForm2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The document is checked for Nothing because Load may not have created it before the form
        ' closed.
        Me.reportData = Nothing
        Me.reportViewer.ReportSource = Nothing
        If Me.reportDocument IsNot Nothing Then
            Me.reportDocument.Close()
            Me.reportDocument.Dispose()
        End If
        Me.reportDocument = Nothing

    End Sub

    Private Sub ReportForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = CType(My.Forms.TapeChartForm, System.Windows.Forms.Form).Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        Me.dtpDate.Value = AppState.ReferenceDate
        Me.reportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Me.reportFunctions = New ReportController
        ' Called directly so the report builds as soon as the form opens; later button clicks
        ' rerun it with the picker's current date.
        Call Me.btnShow_Click(sender, e)
    End Sub

    Private Sub LoadData()

        Dim strCondition1 As String, strCondition2 As String, strCondition3 As String, strCondition4 As String
        Dim strCondition5 As String, strCondition6 As String, strCondition7 As String
        Dim strSQL As String

        ' Integer values are turned into text by the & concatenation and joined into the condition
        ' fragments.
        strCondition1 = "312572" & 1 & "312576" & 2 & "312580" & 3 & "312584"
        strCondition2 = "312588" & 1 & "312592" & 2 & "312596" & 3 & "312600"
        strCondition3 = "312604" & 6 & "312608"
        strCondition4 = "312612" & 5 & "312616"

        strCondition5 = "312620" & 1 & "312624" & 2 & "312628" & 3 & "312632"
        strCondition6 = "312636" & 6 & "312640"
        strCondition7 = "312644" & 5 & "312648"

        Try

            ' Conditions 1, 2 and 5 each appear twice in the statement, and conditions 3, 4, 6 and
            ' 7 once.
            strSQL = "312652" & strCondition1 & "312656" & strCondition1 & "312660"
            strSQL = strSQL & "312664" & strCondition2 & "312668" & strCondition2 & "312672" & strCondition3 & "312676" & strCondition4 & "312680"
            strSQL = strSQL & "312684" & strCondition5 & "312688" & strCondition5 & "312692" & strCondition6 & "312696" & strCondition7 & "312700"
            strSQL &= "312704"
            strSQL &= "312708"
            strSQL &= "312712"
            strSQL &= "312716"

            Me.reportData.Tables("312720").Rows.Clear()
            ' A new adapter replaces the shared AppState.SqlAdapter on each run and is disposed
            ' after Fill.
            AppState.SqlAdapter = New SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' The date goes in as a command parameter rather than being joined into the SQL
                ' text.
                .AddWithValue("312724", DateFormatting.FormatDate(Me.dtpDate.Value, False, True, True))
            End With
            ' If the connection is closed, Fill opens it for the query and closes it again.
            AppState.SqlAdapter.Fill(Me.reportData, "312728")
            AppState.SqlAdapter.Dispose()

        Catch ex As SqlException
            AppState.HandleError(Me.errorSource & "312732", ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.errorSource & "312736", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
