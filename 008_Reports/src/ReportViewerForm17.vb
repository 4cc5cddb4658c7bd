' Builds and shows a Crystal Reports view of dispense packages whose current unit status lies in a
' range. On load, the form opens the report template, fills its header text objects from
' application state, runs one SQL query and copies the rows into the "UnitByStatusData" table of a
' report dataset. It then binds that dataset to the report and shows the report in a docked
' viewer. Load must create m_Data and m_Rpt before LoadData runs, because LoadData writes into
' m_Data. On close, the report document is closed and disposed and the fields are cleared.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ReportViewerForm17

#Region " FIELDS "

    ''' <summary>
    ''' Used as the prefix of the messages passed to AppState.HandleError in both methods.
    ''' </summary>
    Private m_FormID As String = "DispenseUnitByStatus"
    ''' <summary>
    ''' Created in Load before LoadData fills it, and set to Nothing when the form closes.
    ''' </summary>
    Private m_Data As ReportDataSet31
    Private m_Rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    ''' <summary>
    ''' Created with the form but added to Controls only in Load, after the data has been loaded.
    ''' </summary>
    Private m_Crv As New CrystalDecisions.Windows.Forms.CrystalReportViewer()
    ''' <summary>
    ''' Finds named text objects in m_Rpt, sets the footer and report dates, and in ShowParameters
    ''' mode also replaces the viewer's toolbar buttons.
    ''' </summary>
    Private m_Header As ReportController

#End Region

#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Initializes a new instance of the DispenseCartridgeByStatus form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs the status query, reads it through the shared AppState.ActiveReader, and rebuilds the
    ''' UnitByStatusData table row by row. Errors are reported and not rethrown, so the caller goes
    ''' on with whatever rows were added.
    ''' </summary>
    Private Sub LoadData()

        Dim cmd As New SqlCommand
        Dim dr As DataRow
        Dim sSQL As String = ""

        Try

            sSQL = ""
            sSQL = sSQL & "SELECT" & vbCrLf
            sSQL = sSQL & "	DispensePkg.Id" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.LabelTypeUOMId" & vbCrLf
            sSQL = sSQL & "	,tblEnumPkgLabelTypeUOM.Name AS LabelTypeUOM" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.PatronId" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.AdmissionDtTm" & vbCrLf
            ' Under SQL Server's default null handling, a missing first or last name makes the
            ' whole PatronLFName NULL.
            sSQL = sSQL & "	,(tblPatronLName.Name + " & Chr(39) & ", " & Chr(39) & " + tblPatronFName.Name) AS PatronLFName" & vbCrLf
            sSQL = sSQL & "	,tblPatientFirearm.FirearmId" & vbCrLf
            sSQL = sSQL & "	,tblEnumFirearmModel.Name + " & Chr(39) & " - " & Chr(39) & " + tblEnumFirearmMake.Name AS Firearm" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.DispenseDtTm" & vbCrLf
            sSQL = sSQL & "	,Unit.Unit" & vbCrLf
            sSQL = sSQL & "	,iCurrentStatus.EnumUnitStatusId" & vbCrLf
            sSQL = sSQL & "	,tblEnumUnitStatus.Name + " & Chr(39) & " - " & Chr(39) & " + tblEnumUnitStatusType.Name AS UnitStatus" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.DeniedId" & vbCrLf
            sSQL = sSQL & "	,tblEnumDispenseDeniedReason.Name AS DispenseDenied" & vbCrLf
            sSQL = sSQL & "	,DispensePkg.DeniedDtTm" & vbCrLf
            sSQL = sSQL & "FROM tblDispensePkg AS DispensePkg" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblPatron" & vbCrLf
            sSQL = sSQL & "ON DispensePkg.PatronId = tblPatron.Id" & vbCrLf
            ' In this nested join, the ON clause that closes it comes last and binds the outer
            ' join to the whole name chain. A patron with no matching person or names is kept,
            ' with NULL names.
            sSQL = sSQL & "LEFT OUTER JOIN tblName AS tblPatronFName" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblName AS tblPatronLName" & vbCrLf
            sSQL = sSQL & "ON tblPatronFName.LinkId = tblPatronLName.LinkId" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblPerson" & vbCrLf
            sSQL = sSQL & "ON tblPatronLName.LinkId = tblPerson.NameId" & vbCrLf
            sSQL = sSQL & "ON tblPatron.PersonId = tblPerson.Id" & vbCrLf
            ' Uses the same nested pattern for firearms. A patron with several tblPatientFirearm
            ' rows yields one result row per firearm.
            sSQL = sSQL & "LEFT OUTER JOIN tblPatientFirearm" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblFirearm" & vbCrLf
            sSQL = sSQL & "ON tblPatientFirearm.FirearmId = tblFirearm.Id" & vbCrLf
            sSQL = sSQL & "ON tblPatron.Id = tblPatientFirearm.PatronId" & vbCrLf
            sSQL = sSQL & "LEFT OUTER JOIN tblEnumPkgLabelTypeUOM" & vbCrLf
            sSQL = sSQL & "ON DispensePkg.LabelTypeUOMId =tblEnumPkgLabelTypeUOM.Id" & vbCrLf
            sSQL = sSQL & "LEFT OUTER JOIN tblEnumFirearmMake tblEnumFirearmMake" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblEnumFirearmModel tblEnumFirearmModel" & vbCrLf
            sSQL = sSQL & "ON tblEnumFirearmMake.Id = tblEnumFirearmModel.FirearmMakeId" & vbCrLf
            sSQL = sSQL & "ON tblEnumFirearmModel.Id = tblFirearm.FirearmModelId" & vbCrLf
            sSQL = sSQL & "LEFT OUTER JOIN tblEnumDispenseDeniedReason" & vbCrLf
            sSQL = sSQL & "ON DispensePkg.DeniedId = tblEnumDispenseDeniedReason.Id" & vbCrLf
            ' iCurrentStatus takes, for each package Id, the row whose StatusDtTm is the latest
            ' one not after the reference date. With rows at 09:00 (status 3) and 11:00 (status 5)
            ' and a reference of 10:00, status 3 is used. Two rows that tie on that time both come
            ' through.
            sSQL = sSQL & "LEFT OUTER JOIN tblEnumUnitStatus tblEnumUnitStatus" & vbCrLf
            sSQL = sSQL & "INNER JOIN (" & vbCrLf
            sSQL = sSQL & "	SELECT" & vbCrLf
            sSQL = sSQL & "		itblDispensePkg.Id" & vbCrLf
            sSQL = sSQL & "		,itblDispensePkg.EnumUnitStatusId" & vbCrLf
            sSQL = sSQL & "	FROM tblDispensePkg AS itblDispensePkg" & vbCrLf
            sSQL = sSQL & "	INNER JOIN (" & vbCrLf
            sSQL = sSQL & "			SELECT ltblDispensePkg.Id AS LinkId" & vbCrLf
            sSQL = sSQL & "			,MAX(ltblDispensePkg.StatusDtTm) AS StatusDtTm" & vbCrLf
            sSQL = sSQL & "		FROM tblDispensePkg AS ltblDispensePkg" & vbCrLf
            sSQL = sSQL & "		WHERE ltblDispensePkg.StatusDtTm <= @SystemInfoExamineDefaultDate" & vbCrLf
            sSQL = sSQL & "		GROUP BY ltblDispensePkg.Id" & vbCrLf
            sSQL = sSQL & "		) AS pStatusDtTm" & vbCrLf
            sSQL = sSQL & "	ON (itblDispensePkg.Id = pStatusDtTm.LinkId) AND (itblDispensePkg.StatusDtTm = pStatusDtTm.StatusDtTm) " & vbCrLf
            sSQL = sSQL & ") AS iCurrentStatus" & vbCrLf
            sSQL = sSQL & "INNER JOIN tblEnumUnitStatusType" & vbCrLf
            sSQL = sSQL & "ON tblEnumUnitStatus.EnumUnitStatusTypeId = tblEnumUnitStatusType.Id" & vbCrLf
            sSQL = sSQL & "ON tblEnumUnitStatus.Id = iCurrentStatus.EnumUnitStatusId" & vbCrLf
            sSQL = sSQL & "ON DispensePkg.Id = iCurrentStatus.Id" & vbCrLf
            ' Each unit's display text comes from dbo.ufxUnit and is computed in a derived table
            ' so the query can sort on it.
            sSQL = sSQL & "LEFT OUTER JOIN(" & vbCrLf
            sSQL = sSQL & "	SELECT" & vbCrLf
            sSQL = sSQL & "		EnumUnitId" & vbCrLf
            sSQL = sSQL & "		,IsDeleted" & vbCrLf
            sSQL = sSQL & "		,[Unit]= dbo.ufxUnit(EnumUnitId)" & vbCrLf
            sSQL = sSQL & "	FROM tblUnit" & vbCrLf
            sSQL = sSQL & "	)" & vbCrLf
            sSQL = sSQL & " AS Unit ON DispensePkg.UnitId = Unit.EnumUnitId" & vbCrLf
            ' The bounds are inclusive. Because these tests use columns from outer-joined tables,
            ' a package with no current status or no unit is dropped here.
            sSQL = sSQL & "WHERE (iCurrentStatus.EnumUnitStatusId >= @UnitStatusWorkingInProgress) AND (iCurrentStatus.EnumUnitStatusId <= @UnitStatusForwardedOut) AND (Unit.IsDeleted = @IsDeletedFalse)" & vbCrLf
            ' Rows reach the dataset in this order, by display unit and then by unit id.
            sSQL = sSQL & "ORDER BY Unit.Unit" & vbCrLf
            sSQL = sSQL & "		,DispensePkg.UnitId" & vbCrLf

            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@UnitStatusWorkingInProgress", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.WorkingInProgress)
                .Parameters.AddWithValue("@UnitStatusForwardedOut", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.ForwardedOut)
                .Parameters.AddWithValue("@IsDeletedFalse", 0)
                ' The reference date is passed as the string FormatDate returns and is compared
                ' with StatusDtTm in the subquery.
                .Parameters.AddWithValue("@SystemInfoExamineDefaultDate", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue("@UnitStatusActive", ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Active)
                .Parameters.AddWithValue("@PrimaryFirearmStatusPrimary", 0)
                .Parameters.AddWithValue("@UnitPrimaryUnitNo", 0)
                ' The reader is kept on shared application state, so the Finally block and other
                ' code work with the same object.
                AppState.ActiveReader = .ExecuteReader
            End With

            ' Clearing first keeps a repeated load from adding rows to the ones already there.
            m_Data.ReportTables("UnitByStatusData").Clear()

            ' An empty result leaves the table empty, and the report then has no detail rows.
            If AppState.ActiveReader.HasRows Then
                While AppState.ActiveReader.Read
                    dr = m_Data.ReportTables("UnitByStatusData").NewRow

                    dr("UnitStatus") = AppState.ActiveReader.Item("UnitStatus")
                    dr("Unit") = AppState.ActiveReader.Item("Unit")
                    dr("LabelTypeUOM") = AppState.ActiveReader.Item("LabelTypeUOM")
                    dr("PatronLFName") = AppState.ActiveReader.Item("PatronLFName")
                    ' This is the only column that is checked. The other columns are copied as
                    ' they come, DBNull included.
                    If IsDate(AppState.ActiveReader.Item("DispenseDtTm")) Then
                        dr("DispenseDtTm") = AppState.ActiveReader.Item("DispenseDtTm")
                    Else
                        'must use system null instead of visual null else the value is blank and is not recognized as null
                        dr("DispenseDtTm") = DBNull.Value

                    End If
                    dr("Firearm") = AppState.ActiveReader.Item("Firearm")
                    dr("DispenseDenied") = AppState.ActiveReader.Item("DispenseDenied")

                    ' Only the columns set above are filled. Id, PatronId and the other selected
                    ' columns are not copied.
                    m_Data.ReportTables("UnitByStatusData").Rows.Add(dr)
                End While
            End If

        Catch ex As Exception
            ' The failure is reported with the form id, and Load then binds whatever the table
            ' holds.
            AppState.HandleError(m_FormID & " is unable to load data", ex.Message, "")
        Finally
            ' Closing the reader here frees the shared connection for the next command.
            AppState.ActiveReader.Close()
            cmd.Parameters.Clear()
            cmd = Nothing
        End Try
    End Sub

#End Region

#Region " F O R M   E V E N T S "

    ''' <summary>
    ''' Releases the form-level report objects when the form closes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ReportViewerForm17_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_Data = Nothing
        ' The guard covers a Load that failed before m_Rpt was assigned.
        If m_Rpt IsNot Nothing Then
            m_Rpt.Close()
            m_Rpt.Dispose()
        End If
        m_Rpt = Nothing
        m_Crv = Nothing
        m_Header = Nothing

    End Sub

    ''' <summary>
    ''' The steps run in a required order: load the template, fill its header, load the data, and
    ''' only then bind the filled dataset. Any exception skips the rest and is reported.
    ''' </summary>
    Private Sub ReportViewerForm17_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myReportPath As String
        Dim siDate As Date

        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            ' Start 1 and count -1 replace every occurrence of the placeholder, not only the
            ' first.
            Me.Text = Replace(Me.Text, FORM_CAPTION_MACHINE_NAME, AppState.AppName, 1, -1)

            m_Data = New ReportDataSet31
            m_Header = New ReportController

            ' The template path is AppState.LicenseKey with the file name appended, so that value
            ' serves as the folder prefix.
            myReportPath = AppState.LicenseKey & "DispenseUnitByStatus.rpt"

            ' The header objects below are looked up in this document, so it must be loaded first.
            m_Rpt = New ReportDocument
            m_Rpt.Load(myReportPath)

            'fill the report header
            With m_Header
                .FindTextObject("txtReportingOrganization", m_Rpt).Text = AppState.headerText1
                .FindTextObject("txtReportLocation", m_Rpt).Text = AppState.CurrentUser
                .FindTextObject("txtReportSection", m_Rpt).Text = AppState.ContactInfo
                .FindTextObject("txtReportWorkstation", m_Rpt).Text = AppState.CurrentModule
                m_Header.SetReportFooter(m_Rpt, "txtFormHeader")

                If AppSettings.ShowParameters Then
                    ' Joins the reference date with the current time, parses the result back with
                    ' CDate, and then applies the time offset. A reference day at 14:05 becomes
                    ' that day at 14:05 plus the offset.
                    siDate = CDate(AppState.ReferenceDate & " " & Format(Now, AppState.ShortTimePattern))
                    siDate = AppState.ApplyTimeOffset(siDate)
                    .FindTextObject("txtExamineDate", m_Rpt).Text = AppState.AppName & " - " & Format(siDate, AppState.dateFormat) & " " & Format(siDate, AppState.TimeDisplayFormat)
                Else
                    ' Without ShowParameters, the current time is shown next to the reference date
                    ' with no offset applied.
                    .FindTextObject("txtExamineDate", m_Rpt).Text = AppState.AppName & " - " & Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern)
                End If

                ' Each of these lines reads the template's text, swaps in the token and writes it
                ' back, so the template's other text stays as it is.
                .FindTextObject("txtFormTitle", m_Rpt).Text = Replace(.FindTextObject("txtFormTitle", m_Rpt).Text, FORM_CAPTION_MACHINE_NAME, AppState.AppName, 1, -1)
                .FindTextObject("txtUserName", m_Rpt).Text = Replace(.FindTextObject("txtUserName", m_Rpt).Text, "[UserName]", AppState.MessageTokenOne, 1, -1)
                .FindTextObject("txtReportTitle", m_Rpt).Text = Replace(.FindTextObject("txtReportTitle", m_Rpt).Text, FORM_CAPTION_MACHINE_NAME, AppState.AppName, 1, -1)
                .FindTextObject("txtDisabledMessage", m_Rpt).Text = AppState.DisabledMessage
                ' The start and end date text objects are filled by the controller.
                .SetReportDates(m_Rpt, "txtStartDate", "txtEndDate")
            End With

            LoadData()

            ' The viewer fills the form, and its group tree is hidden.
            With m_Crv
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(m_Crv)

            ' The dataset is bound to the report only after LoadData has filled it, and the report
            ' is then handed to the viewer.
            m_Rpt.SetDataSource(m_Data)
            m_Crv.ReportSource = m_Rpt

            ' The name, date string, kind and document are all assigned before
            ' ReplaceToolbarButtons is called on the viewer.
            If AppSettings.ShowParameters Then

                With m_Header
                    .ReportName = AppState.AppName & " - Posting Date "
                    .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                    .ReportKind = 14
                    .ReportDocument = m_Rpt
                    .ReplaceToolbarButtons(m_Crv)
                End With


            End If

        Catch ex As Exception
            ' The form stays open even if setup fails partway, and some later steps may not have
            ' run.
            AppState.HandleError(m_FormID & " is unable to load form", ex.Message, "")
        End Try

    End Sub

#End Region

End Class
