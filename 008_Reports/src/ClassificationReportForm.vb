' Shows a Crystal report of rows from a SQL view whose input date falls within a chosen range,
' optionally limited to the team picked in the classification combo, in a viewer added to the form
' at runtime. Load first sets up the pickers and combo, then creates the dataset, report document,
' viewer and report controller, then runs the Show handler, which checks the dates and calls
' ShowReport. ShowReport loads the report file, fills its text objects from AppState, calls
' ShowReportData to fill the dataset, and binds everything to the viewer. ShowReport and
' ShowReportData use the four fields created in Load, and FormClosed releases them. Every step
' catches its own exceptions, passes them to AppState.HandleError and does not rethrow.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Windows.Forms
Public Class ClassificationReportForm

#Region "Declarations"

    ''' <summary>
    ''' Prefix for the source names passed to AppState.HandleError.
    ''' </summary>
    Private m_CLASS_NAME As String = Me.ToString
    Private mdsReport As ReportDataSet5
    Private rptDocument As ReportDocument
    Private rCRViewer As CrystalReportViewer
    Private rptHdr As ReportController

#End Region

#Region "Form Events"

    ''' <summary>
    ''' The report document is closed and disposed only if Load got far enough to create it; the
    ''' other fields are only dereferenced.
    ''' </summary>
    Private Sub frmEPBankPrerecruitmentRptSum_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        rptHdr = Nothing
        mdsReport = Nothing
        If rptDocument IsNot Nothing Then
            rptDocument.Close()
            rptDocument.Dispose()
        End If
        rptDocument = Nothing
        rCRViewer = Nothing
    End Sub


    ''' <summary>
    ''' The objects must be created before btnShow_Click runs, because ShowReport and ShowReportData
    ''' use them directly.
    ''' </summary>
    Private Sub frmEPBankPrerecruitmentRptSum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Accessing My.Forms.TapeChartForm creates that form's default instance if none exists
            ' yet.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            'load initialized value
            InitLoadValue()

            'initialize objects
            mdsReport = New ReportDataSet5
            rptDocument = New ReportDocument
            rCRViewer = New CrystalReportViewer
            rptHdr = New ReportController

            'call events
            btnShow_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".frmEPBankPrerecruitmentRptSum_Load", ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            ' Only a From date strictly later than the To date is rejected, so a single-day range
            ' with equal dates is allowed.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show("From date must be less than equal to the execution date.", AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' show report
            ShowReport()

        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".btnShow_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every call reloads the report file from the folder in AppState.LicenseKey. It then rebuilds
    ''' the header text, layout and data in order, so a changed date range or team is reflected.
    ''' </summary>
    Public Sub ShowReport()
        Dim strRptName As String = ""
        Try
            'laod report name
            strRptName = AppState.LicenseKey & "\rptepBankPrerecruitmentRptSum.rpt"
            'load report document and assign dataset
            rptDocument.Load(strRptName)

            'set values for the static controls of the report
            With rptHdr
                .FindTextObject("cagency", rptDocument).Text = AppState.headerText1
                .FindTextObject("caddress", rptDocument).Text = AppState.CurrentUser
                .FindTextObject("ctelephone", rptDocument).Text = AppState.ContactInfo
                .FindTextObject("cfax", rptDocument).Text = AppState.CurrentModule
                ' Both picker values are written with the same AppState.dateFormat that
                ' InitLoadValue gives the pickers, so the label matches what the user sees.
                .FindTextObject("lbldaterange", rptDocument).Text = AppState.MessageTokenOne & " from " & Format(dtpFromDate.Value, AppState.dateFormat) & " to " & Format(dtpToDate.Value, AppState.dateFormat)
                .FindTextObject("lblmessage", rptDocument).Text = AppState.DisabledMessage
                .FindTextObject("lbltitle", rptDocument).Text = AppState.MessageTokenOne
                .FindTextObject("lblsubtitle", rptDocument).Text = AppState.AppName
                .FindTextObject("lblfilename", rptDocument).Text = AppState.ExportFileName
                .FindTextObject("lblqueue", rptDocument).Text = AppState.PrinterQueue
                ' Reads the subtitle text from the loaded file before overwriting it, and replaces
                ' every "156" in it with MessageTokenOne.
                .FindTextObject("subtitlevalue", rptDocument).Text = Replace(.FindTextObject("subtitlevalue", rptDocument).Text, "156", AppState.MessageTokenOne)


            End With
            ' This runs only when the printer is not ready; ShowReportData uses the same flag to
            ' choose the sort order.
            If Not AppState.IsPrinterReady Then
                With rptHdr
                    .FindTextObject("lblTeamCode", rptDocument).ObjectFormat.EnableSuppress = True
                    .FindFieldObject("itemvaluecode", rptDocument).ObjectFormat.EnableSuppress = True
                    .FindLineObject("itemvaluecode", rptDocument).ObjectFormat.EnableSuppress = True
                    .FindLineObject("itemvaluedescription", rptDocument).ObjectFormat.EnableSuppress = True

                    ' Crystal report positions are in twips, so the description's header text and
                    ' field both move to 2 inches from the left and about 1.58 inches wide,
                    ' keeping them aligned.
                    .FindTextObject("itemvaluedescription", rptDocument).Left = 2880
                    .FindTextObject("itemvaluedescription", rptDocument).Width = 2280
                    .FindFieldObject("itemvaluedescription", rptDocument).Left = 2880
                    .FindFieldObject("itemvaluedescription", rptDocument).Width = 2280

                End With
            End If


            'set the report footer
            rptHdr.SetReportFooter(rptDocument, "rptepBankPrerecruitmentRptSum.JPG")

            'set the report dates
            rptHdr.SetReportDates(rptDocument, "FromDate", "ToDate")

            'load report data
            ShowReportData()

            'assign controls
            With rCRViewer
                ' The viewer fills the form and has its group tree hidden before it is added to
                ' the controls.
                .Dock = System.Windows.Forms.DockStyle.Fill

                .DisplayGroupTree = False
            End With

            ' The viewer is added only after ShowReportData has filled the dataset that is bound
            ' on the next lines.
            Me.Controls.Add(rCRViewer)
            'assign dataset 
            rptDocument.SetDataSource(mdsReport)
            'assing report source
            rCRViewer.ReportSource = rptDocument

            'initialize other variables
            If AppSettings.ShowParameters Then 'sets the parameter of the report
                ' Toolbar buttons are replaced only when AppSettings.ShowParameters is set; the
                ' controller gets the name, the From date, the kind and the bound document first.
                With rptHdr
                    .ReportName = AppState.MessageTokenOne & "lblcrName"
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 7
                    .ReportDocument = rptDocument
                    .ReplaceToolbarButtons(rCRViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".ShowReport()", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Binds the "RevTeam" lookup to the classification combo. If the list has items, the first is
    ''' selected; an empty list leaves SelectedIndex at -1.
    ''' </summary>
    Private Sub FillComboBoxes()
        Dim strSQL As String = ""

        Try

            'for Classification
            strSQL = "RevTeam"
            DatabaseModule.BindLookupControl(strSQL, cboClassification, False, True)

            If cboClassification.Items.Count > 0 Then
                cboClassification.SelectedIndex = 0
            End If


        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".FillComboBoxes()", ex.Message, "")
        End Try
    End Sub


    Private Sub ShowReportData()
        Dim strSQL As String = ""
        Dim strStartDate As String = ""
        Dim strEndDate As String = ""

        Dim sdaReport As SqlDataAdapter

        Try

            'get fieldvalues of dtpFromDate
            strStartDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)

            'get fieldvalues of dtpToDate
            strEndDate = DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True)

            'build the query
            strSQL = "SELECT * FROM qselBankPrerecruitmentRecPlacementFinal B WHERE "

            ' The same SelectedValue > 0 test is repeated below when adding @team, so the
            ' parameter exists exactly when the SQL refers to it.
            If cboClassification.SelectedValue > 0 Then
                strSQL &= "Team=@team And "
            Else
                strSQL &= "Team="
                strSQL &= "0 And "
            End If

            ' Converting both sides to Date ignores the time of day, so both ends of the range are
            ' inclusive whole days.
            strSQL &= "Convert(Date, Inputdate) Between Convert(Date, @startdate) "
            strSQL &= "And Convert(Date, @enddate) "

            If cboClassification.SelectedValue > 0 Then
                strSQL &= "AND B.Team=@team "
            End If

            If AppState.IsPrinterReady Then
                strSQL &= "ORDER BY "
                strSQL &= "B.Team, "
                If cboClassification.SelectedValue > 0 Then
                    strSQL &= "CASE WHEN B.Team=@team THEN 0 ELSE 1 END, " & "B.Inputdate"
                Else
                    strSQL &= "B.Inputdate"
                    strSQL &= " ASC"
                End If
            Else
                strSQL &= "ORDER BY B.Inputdate"
            End If

            'clear dataset
            mdsReport.ReportData.Clear()

            'create data adapter
            sdaReport = New SqlDataAdapter

            'set selectcommand and parameterCollection
            sdaReport.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            ' The dates are sent as strings and converted by SQL Server, so the text from
            ' DateFormatting.FormatDate must be in a form the server can parse.
            With sdaReport.SelectCommand.Parameters
                .Clear()
                .AddWithValue("@startdate", strStartDate)
                .AddWithValue("@enddate", strEndDate)
                If cboClassification.SelectedValue > 0 Then
                    .AddWithValue("@team", cboClassification.SelectedValue)
                End If
            End With
            'fill dataset
            sdaReport.Fill(mdsReport.ReportData)

        Catch exSQL As SqlClient.SqlException
            AppState.HandleError(m_CLASS_NAME & ".ShowReportData()", exSQL.Message, "")
        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".ShowReportData()", ex.Message, "")
        Finally
            sdaReport = Nothing
        End Try
    End Sub

#End Region

#Region "Initialize values"

    ''' <summary>
    ''' Both pickers are limited to the range from LastClosedDate to ReferenceDate and start at
    ''' ReferenceDate, so the first report covers one day. ReferenceDate must lie within that range
    ''' or setting Value throws. Any exception here means the combo is never filled.
    ''' </summary>
    Private Sub InitLoadValue()
        Try
            'set date format
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            'set caption
            Me.Text = AppState.MessageTokenOne & " Bank Prerecruitment Daily Summary Report"

            'fill combo boxes
            FillComboBoxes()

        Catch ex As Exception
            AppState.HandleError(m_CLASS_NAME & ".InitLoadValue()", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
