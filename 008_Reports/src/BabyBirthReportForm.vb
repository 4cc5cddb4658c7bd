' Builds and shows a Crystal report of mothers created within a date range, optionally narrowed by
' state, city, zip code and a baby type choice. On load the form sets defaults, creates the
' dataset and a docked viewer, then calls the Show button handler so a report appears at once.
' Each run discards the previous report document and queries mothers through the shared command in
' AppState. For each mother it runs a baby query to count NICU and other babies, then fills the
' Moms table. It writes the header, description and summary text objects through the
' ReportController, and only then binds the dataset and assigns the viewer's source. Closing the
' form releases the report document.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient

Public Class BabyBirthReportForm

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  'Report
  Private wReportFn As String = "Report"
  ''' <summary>
  ''' Typed dataset whose Moms table is cleared and refilled on every run, then handed to the report
  ''' as its data source.
  ''' </summary>
  Private dsSituation As ReportDataSet21
  ''' <summary>
  ''' Report loaded fresh on each run; the previous one is detached from the viewer, closed and
  ''' disposed first.
  ''' </summary>
  Private wReportDocument As ReportDocument
  Private wRptViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer

  ''' <summary>
  ''' Created on load and used to find named text objects in the report and to set its header dates
  ''' and footer; cleared when the form closes.
  ''' </summary>
  Private result As ReportController

  '================================================================================
  ' FORM EVENTS
  '================================================================================
  Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    result = Nothing
    If wReportDocument IsNot Nothing Then
      ' Close comes before Dispose; the Nothing check covers closing the form when no report
      ' document was ever created.
      wReportDocument.Close()
      wReportDocument.Dispose()
    End If
  End Sub

  Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
    AllowFormChrome = AppState.AllowFormChrome
    ' Must exist before btnShow_Click runs at the end of this handler, since every text object is
    ' found through it.
    result = New ReportController

    With dtpFromDate
      .Value = AppState.LastBusinessDate
      .Format = DateTimePickerFormat.Custom
      .CustomFormat = AppState.DateFormat
    End With

    With dtpToDate
      .Value = AppState.LastBusinessDate
      .Format = DateTimePickerFormat.Custom
      .CustomFormat = AppState.DateFormat
    End With

    With cboBaby
      .Items.Add("Both")
      .Items.Add("Newborn")
      .Items.Add("Preemie")
      ' Index 0 is Both, 1 Newborn and 2 Preemie; btnShow_Click branches on these indexes, so
      ' reordering the items changes both the query and the summary.
      .SelectedIndex = 0
    End With

    dsSituation = New ReportDataSet21
    wRptViewer = New CrystalDecisions.Windows.Forms.CrystalReportViewer
    With wRptViewer
      .DisplayGroupTree = False
      .Dock = DockStyle.Fill
      .ShowExportButton = Not AppSettings.ShowParameters
    End With
    ' The viewer is created in code, so it must be added here before the first report is assigned
    ' to it.
    Me.Controls.Add(wRptViewer)

    ' Renders the report once at load using the default dates and selection set above.
    btnShow_Click(sender, e)

  End Sub

  '================================================================================
  ' FORM CONTROL EVENTS
  '================================================================================
  Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

    Dim cmdSelect As New SqlCommand
    Dim rsDetail As SqlDataReader
    Dim drInsert As DataRow
    Dim NICUBabies As Integer
    Dim WellBabies As Integer
    Dim Mom As Integer
    Dim TotalBabies As Integer


    Try
      ' The report file path is the AppState.LicenseKey value with the report file name appended.
      Dim rptFilePath As String = AppState.LicenseKey + "Elletix_Situation.rpt"
      If wReportDocument IsNot Nothing Then
        ' The viewer is detached before the document it displays is closed.
        wRptViewer.ReportSource = Nothing
        wReportDocument.Close()
        wReportDocument.Dispose()
      End If
      wReportDocument = New ReportDocument
      wReportDocument.Load(rptFilePath)
      Dim strSQL1 As String

      ' Clearing first keeps rows from an earlier run out of this report.
      dsSituation.Moms.Clear()

      strSQL1 = "SELECT MS_MOTHER.*, PATIENT_JOB.JOB_PROGRESS_ELEMENT, LOCATIONS.LOCAT_STATE,LOCATIONS.LOCAT_CITY, LOCATIONS.LOCAT_ZIPCODE " & _
        "FROM PATIENT_JOB INNER JOIN (MS_MOTHER INNER JOIN LOCATIONS ON MS_MOTHER.MOTHER_LOCAT_ZIPK = LOCATIONS.LOCAT_ZIPK) ON PATIENT_JOB.MOTHER_ZIPK = MS_MOTHER.MOTHER_ZIPK " & _
        "WHERE MS_MOTHER.CREATE_TIME between @FirstDate AND @SecondDate"

      'Location Condition Added
      If cboState.Text <> "" Then
        ' Each location filter is appended only when its combo has text, and its parameter is
        ' added below under the same test, so placeholders and parameters stay paired.
        strSQL1 = strSQL1 & " AND Locat_State = @State"
      End If
      If cboCity.Text <> "" Then
        strSQL1 = strSQL1 & " AND Locat_city = @City"
      End If
      If cboZipcode.Text <> "" Then
        strSQL1 = strSQL1 & " AND Locat_zipcode = @Zipcode"
      End If

      If cboBaby.SelectedIndex = 2 Then
        ' Preemie limits mothers in SQL to those with MOTHER_PREGNANT_FETUSES of zero; Newborn is
        ' instead filtered per row further down.
        strSQL1 += " AND MS_MOTHER.MOTHER_PREGNANT_FETUSES = 0"
      End If

      'SQL Parameters
      With AppState.CurrentCommand
        .Parameters.Clear()
        .Connection = AppState.DbConnection
        .CommandType = CommandType.Text
        .CommandText = strSQL1
        .Parameters.AddWithValue("@FirstDate", DateFormatting.FormatDate(dtpFromDate.Value.Date, False, True, True))
        .Parameters.AddWithValue("@SecondDate", DateFormatting.FormatDate(dtpToDate.Value.Date, False, True, True))
        If cboState.Text <> "" Then
          .Parameters.AddWithValue("@State", Trim(cboState.Text))
        End If
        If cboCity.Text <> "" Then
          .Parameters.AddWithValue("@City", Trim(cboCity.Text))
        End If
        If cboZipcode.Text <> "" Then
          .Parameters.AddWithValue("@Zipcode", Trim(cboZipcode.Text))
        End If
        ' execute the query
        AppState.ActiveReader = .ExecuteReader
      End With

      ' create new data rows and insert into table of dataset
      If AppState.ActiveReader.HasRows Then
        While AppState.ActiveReader.Read

          drInsert = dsSituation.Moms.NewRow

          ' Babies are not looked up for Preemie, so both counts stay at zero and each such mother
          ' is tallied under Mom.
          If cboBaby.SelectedIndex <> 2 Then
            'Find the babies of this mother

            strSQL1 = "SELECT BABY_NAME,BABY_NICU FROM MS_BABY WHERE BABY_MOTHER_ZIPK =" & _
              Val(AppState.ActiveReader("Mother_Zipk")) & " AND CREATE_TIME between @FirstDate AND @SecondDate"

            With cmdSelect
              .Parameters.Clear()
              .Connection = AppState.DbConnection
              .CommandType = CommandType.Text
              .CommandText = strSQL1
              rsDetail = .ExecuteReader
            End With

            ' Counts are reset for each mother before her babies are read.
            NICUBabies = 0
            WellBabies = 0

            If rsDetail.HasRows Then
              While rsDetail.Read
                ' A baby counts as NICU only when BABY_NICU equals NicuState.InNicu; any other
                ' value counts as a well baby.
                If rsDetail("BABY_NICU") = NicuState.InNicu Then
                  NICUBabies = NICUBabies + 1
                Else
                  WellBabies = WellBabies + 1
                End If
              End While

            End If
            ' The detail reader is closed before the next mother row so cmdSelect can be reused.
            rsDetail.Close()

          End If

          'Setting total number of babies or moms
          If NICUBabies + WellBabies = 0 Then
            ' Mom counts mothers with no babies found and TotalBabies counts mothers with at least
            ' one, not individual babies: mothers with 2, 0 and 1 babies give TotalBabies 2 and
            ' Mom 1.
            Mom = Mom + 1
          Else
            TotalBabies = TotalBabies + 1
          End If

          ' With Newborn selected, mothers without babies are left out of the table, though they
          ' were still counted in Mom above.
          If cboBaby.SelectedIndex = 1 And NICUBabies + WellBabies = 0 Then

          Else
            drInsert.Item("MOTHER_FIRST_NAME") = AppState.ActiveReader("MOTHER_FIRST_NAME")
            drInsert.Item("MOTHER_MIDDLE_NAME") = AppState.ActiveReader("MOTHER_MIDDLE_NAME")
            drInsert.Item("MOTHER_LAST_NAME") = AppState.ActiveReader("MOTHER_LAST_NAME")
            drInsert.Item("CREATE_TIME") = DateFormatting.FormatDate(AppState.ActiveReader("CREATE_TIME"), True, True, True)
            drInsert.Item("Modified_Time") = DateFormatting.FormatDate(AppState.ActiveReader("Modify_Time"), True, True, True)
            drInsert.Item("JOB_PROGRESS_ELEMENT") = AppState.ActiveReader("JOB_PROGRESS_ELEMENT")
            drInsert.Item("NICUBabies") = NICUBabies
            drInsert.Item("WellBabies") = WellBabies
            ' The label follows the count: 2 or more gives Babies, while 0 or 1 gives Baby.
            drInsert.Item("Total_Babies") = IIf(NICUBabies + WellBabies > 1, "Babies", "Baby")

            dsSituation.Moms.Rows.Add(drInsert)
          End If
        End While
      End If
      AppState.ActiveReader.Close()

      result.FindTextObject("rttxSubTitle", wReportDocument).Text = AppState.HeaderText1
      result.FindTextObject("rttxReportTitle", wReportDocument).Text = AppState.CurrentUser
      result.FindTextObject("rttxCopyright", wReportDocument).Text = AppState.ContactInfo
      result.FindTextObject("rttxVersion", wReportDocument).Text = AppState.CurrentModule

      result.SetReportFooter(wReportDocument, "ReportFooter")
      result.SetReportDates(wReportDocument, "ReportHeader", "rtDescription")
      ' Builds the location suffix: a state and a city give State: A,  City: B, and a zip then
      ' appends ;  Zip Code: C; a piece that starts the text without a state begins with a space.
      Dim strCityZip As String = ""
      If cboState.Text <> "" Then
        strCityZip = "State: " & cboState.Text
      End If
      If cboCity.Text <> "" Then
        If strCityZip = "" Then
          strCityZip = " City: " & cboCity.Text
        Else
          strCityZip = strCityZip & ", " & " City: " & cboCity.Text
        End If
      End If
      If cboZipcode.Text <> "" Then
        If strCityZip = "" Then
          strCityZip = " Zip Code: " & cboZipcode.Text
        Else
          strCityZip = strCityZip & "; " & " Zip Code: " & cboZipcode.Text
        End If
      End If

      ' The date range is followed by the location suffix in parentheses only when at least one
      ' location filter was entered.
      result.FindTextObject("rtDescription", wReportDocument).Text = dtpFromDate.Value.Date & " - " & dtpToDate.Value.Date & IIf(strCityZip <> "", " (" & strCityZip & ")", "")
      result.FindTextObject("rttxHospitalName", wReportDocument).Text = AppState.DisabledMessage
      result.FindTextObject("rttxHospitalSiteName", wReportDocument).Text = AppState.AppName
      result.FindTextObject("rttxPrintDate", wReportDocument).Text = AppState.MessageTokenOne

      ' Summary boxes: Both shows mothers with babies, mothers without, and their sum; Newborn
      ' shows only mothers with babies; Preemie shows only mothers without.
      If cboBaby.SelectedIndex = 0 Then
        result.FindTextObject("rstxNICUBaby", wReportDocument).Text = TotalBabies
        result.FindTextObject("rstxWellBaby", wReportDocument).Text = Mom
        result.FindTextObject("rstxTotalBaby", wReportDocument).Text = (TotalBabies + Mom)
      ElseIf cboBaby.SelectedIndex = 1 Then
        result.FindTextObject("rstxNICUBaby", wReportDocument).Text = TotalBabies
        result.FindTextObject("rstxWellBaby", wReportDocument).Text = 0
        result.FindTextObject("rstxTotalBaby", wReportDocument).Text = TotalBabies
      Else
        result.FindTextObject("rstxNICUBaby", wReportDocument).Text = 0
        result.FindTextObject("rstxWellBaby", wReportDocument).Text = Mom
        result.FindTextObject("rstxTotalBaby", wReportDocument).Text = Mom
      End If

      ' The dataset is bound only after the Moms table is filled and every text object is set.
      wReportDocument.SetDataSource(dsSituation)
      wRptViewer.ReportSource = wReportDocument

    Catch ex As Exception
      ' On error the viewer's ReportSource is not reassigned, so it stays empty: the earlier
      ' report was detached and closed before the new one was loaded.
      AppState.HandleError(wReportFn + ", Retrive Data Set ", ex.Message, "")
    Finally
      ' Closes the shared reader when an exception left it open, so later commands on the shared
      ' connection can run.
      If AppState.ActiveReader IsNot Nothing Then
        AppState.ActiveReader.Close()
      End If
      drInsert = Nothing
      rsDetail = Nothing
      cmdSelect = Nothing
    End Try

  End Sub

End Class
