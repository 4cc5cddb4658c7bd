' Shows a Crystal Reports assay method blank recovery report for the date picked in a date picker.
' Load sets up the picker and a viewer that fills the form, then runs the same routine as the Show
' button. That routine builds a new dataset, releases any earlier report document and loads the
' report file. It then sets header text objects through the controller, queries rows for the
' chosen date into the dataset and binds it to the viewer. Closing the form closes and disposes
' the document and clears the shared fields.
#Region "Imports"

Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

#End Region

Public Class SalesReportForm

#Region "Module Level Variables"

  Private m_ModuleName As String = "SalesReportForm."
  ''' <summary>
  ''' Replaced on every Show, so rows from an earlier date never pile up in dt_AMB_REC.
  ''' </summary>
  Private m_ReportData As ReportDataSet6

  ''' <summary>
  ''' Only one document is live at a time: Show disposes the previous one before loading, and
  ''' FormClosed disposes the last.
  ''' </summary>
  Private m_ReportDocument As ReportDocument
  ''' <summary>
  ''' Created with the form, added to Controls once at Load and reused by every Show.
  ''' </summary>
  Private m_Viewer As New CrystalReportViewer
  ''' <summary>
  ''' Must exist before Show runs; Load creates it before it calls Show.
  ''' </summary>
  Private m_Controller As ReportController

#End Region

#Region "Constructors"

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Needs a fresh m_ReportData. Rows come from the table-valued function sorted by BacteriaName
  ''' then WellID and are copied column by column. On error, rows already added stay in the table.
  ''' </summary>
  Private Sub m_FillRecordsets()

    Dim sql As String = ""
    Dim sqlComm As SqlCommand = Nothing
    Dim sqlRead As SqlDataReader = Nothing

    Try
      sql = "SELECT * FROM dbo.fn_ReportAMB_REC(@ReportDate) ORDER BY BacteriaName, WellID"

      sqlComm = New SqlCommand
      With sqlComm
        .Connection = AppState.DbConnection
        .CommandType = CommandType.Text
        .CommandText = sql
        .Parameters.Clear()
        ' The date is sent as text built by DateFormatting.FormatDate, not as a Date value.
        .Parameters.AddWithValue("@ReportDate", DateFormatting.FormatDate(CStr(dtpReportDate.Value), False, True, True))
        sqlRead = .ExecuteReader
          If sqlRead.HasRows Then
            Do While sqlRead.Read
              Dim r As DataRow = m_ReportData.Tables("dt_AMB_REC").NewRow
              r("BacteriaName") = sqlRead("BacteriaName")
              r("WellID") = sqlRead("WellID")
              r("Initials") = sqlRead("Initials")
              r("AssayTubulin") = sqlRead("AssayTubulin")
              ' Val keeps only the leading number, so "12.5 x" becomes 12.5 and non-numeric text
              ' becomes 0.
              r("AssayDMSO") = Val(sqlRead("AssayDMSO"))
              r("SampleID") = sqlRead("SampleID")

              m_ReportData.Tables("dt_AMB_REC").Rows.Add(r)
            Loop
          End If
      End With
    Catch ex As Exception
      AppState.HandleError(m_ModuleName & "m_FillRecordsets", ex.Message, "While filling recordsets, Report date: " & CStr(dtpReportDate.Value))
    Finally
      ' Closing the reader frees the shared connection for the next command, since a SqlConnection
      ' allows one open reader by default.
      If Not IsNothing(sqlRead) Then
        If Not sqlRead.IsClosed Then
          sqlRead.Close()
        End If
      End If

      sqlComm.Parameters.Clear()
      sqlComm = Nothing
    End Try
  End Sub

#End Region

#Region "Private Event Methods"

  Private Sub SalesReportFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    m_ReportData = Nothing
    ' The viewer is detached before the document it displays is closed.
    m_Viewer.ReportSource = Nothing
    If Me.m_ReportDocument IsNot Nothing Then
      Me.m_ReportDocument.Close()
      Me.m_ReportDocument.Dispose()
    End If
    Me.m_ReportDocument = Nothing
    Me.m_Controller = Nothing

  End Sub

  Private Sub SalesReportFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Try
      Me.Icon = My.Forms.TapeChartForm.Icon
      Me.AllowFormChrome = AppState.eAllowFormChrome
      Me.Text = AppState.MessageTokenOne & " - Assay Method Blank Recovery Report"

      m_Controller = New ReportController

      With dtpReportDate
        .Format = DateTimePickerFormat.Custom
        .CustomFormat = AppState.dateFormat
        .Value = AppState.ReferenceDate
        ' Earlier dates cannot be picked.
        .MinDate = AppState.LastClosedDate
      End With

      With m_Viewer
        .Dock = DockStyle.Fill
        .DisplayGroupTree = False
      End With

      Me.Controls.Add(m_Viewer)

      ' Calls the Show handler directly so a report for the default date appears without a click.
      SalesReportFormShow(sender, e)

    Catch ex As Exception
      AppState.HandleError(m_ModuleName & "SalesReportFormLoad", ex.Message, "")
    End Try

  End Sub

  Private Sub SalesReportFormShow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click

    Dim reportPath As String = ""

    Try
      m_ReportData = New ReportDataSet6

      reportPath = AppState.LicenseKey & "rptAMBREC.rpt"
      ' Detach first, then close and dispose, so the viewer never holds a disposed document.
      If m_ReportDocument IsNot Nothing Then
        m_Viewer.ReportSource = Nothing
        m_ReportDocument.Close()
        m_ReportDocument.Dispose()
      End If
      m_ReportDocument = New ReportDocument
      m_ReportDocument.Load(reportPath)

      ' Each FindTextObject call looks up a named text object in the loaded layout, so these calls
      ' need Load to have succeeded.
      m_Controller.FindTextObject("app_info", m_ReportDocument).Text = AppState.AppInfo
      m_Controller.FindTextObject("app_assayprotocolid", m_ReportDocument).Text = AppState.CurrentUser
      m_Controller.FindTextObject("app_eula", m_ReportDocument).Text = AppState.ContactInfo
      m_Controller.FindTextObject("app_envision", m_ReportDocument).Text = AppState.CurrentModule
      m_Controller.FindTextObject("rpt_title", m_ReportDocument).Text = AppState.MessageTokenOne & " - Assay Method Blank Recovery Report " & Format(dtpReportDate.Value, AppState.dateFormat)
      m_Controller.FindTextObject("rpt_date", m_ReportDocument).Text = AppState.DisabledMessage
      m_Controller.FindTextObject("app_project", m_ReportDocument).Text = "Project: {0}".Replace("{0}", AppState.AppName)
      m_Controller.FindTextObject("app_version", m_ReportDocument).Text = "Application: {0}".Replace("{0}", AppState.MessageTokenOne)
      m_Controller.FindTextObject("app_user", m_ReportDocument).Text = AppState.MessageTokenOne & " - "

      m_Controller.SetReportFooter(m_ReportDocument, "page_header")
      m_Controller.SetReportDates(m_ReportDocument, "hdr_box", "")

      ' Data is loaded after the layout is set up and before SetDataSource hands the dataset to
      ' the document.
      m_FillRecordsets()

      m_ReportDocument.SetDataSource(m_ReportData)
      m_Viewer.ReportSource = m_ReportDocument

      ' Only when the setting is on does the controller get the name, date, kind and document it
      ' needs to replace the viewer's toolbar buttons.
      If AppSettings.rpt2file Then
        With m_Controller
          .ReportName = AppState.MessageTokenOne & " - AMB Recovery Report"
          .ReportDate = DateFormatting.FormatDate(CStr(dtpReportDate.Value), False, True, True)
          .ReportKind = 7
          .ReportDocument = m_ReportDocument
          .ReplaceToolbarButtons(m_Viewer)
        End With
      End If

    Catch ex As Exception
      AppState.HandleError(m_ModuleName & "SalesReportFormShow", ex.Message, "")
    End Try

  End Sub

#End Region

End Class
