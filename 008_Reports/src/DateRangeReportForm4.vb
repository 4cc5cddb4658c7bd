' Shows a Crystal report of records that fall between two dates picked on the form. On load, both
' date pickers are limited to the span from AppState.LastClosedDate to AppState.ReferenceDate, and
' the show handler then runs once so a report appears straight away. Each show checks the range
' and rebuilds the ReportDocument from its file. It fills the report's text objects, and fills the
' typed dataset table from a parameterised SQL query. It then binds both to the single viewer. The
' controller, dataset, report and viewer are fields shared by every method, and FormClosed
' releases the report.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class DateRangeReportForm4
    ''' <summary>
    ''' moduleName prefixes every message passed to AppState.HandleError, and each method adds its
    ''' own string-table suffix.
    ''' </summary>
    Dim moduleName As String = _
        Resources2.StringTable.GetString2(357220)
    Dim controller As ReportController = Nothing
    Dim reportData As ReportDataSet11 = Nothing
    ''' <summary>
    ''' Replaced on every show. The previous instance is closed and disposed first, and it is left
    ''' Nothing when loading fails, which btnShow_Click checks.
    ''' </summary>
    Dim report As ReportDocument = Nothing
    ''' <summary>
    ''' One viewer is created with the form and reused across shows; only its ReportSource changes.
    ''' </summary>
    Dim reportViewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer


    Private Sub PriceSearchDateWise_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            reportData = Nothing
            ' Detaching the viewer before closing the report keeps it from pointing at a closed
            ' document.
            reportViewer.ReportSource = Nothing
            If report IsNot Nothing Then
                report.Close()
                report.Dispose()
            End If
            report = Nothing
            controller = Nothing
        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357224), ex.Message, "")
        End Try
    End Sub

    Private Sub PriceSearchDateWise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            controller = New ReportController
            reportData = New ReportDataSet11
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                ' Both pickers start at the reference date, so the first automatic show covers a
                ' single day and passes IsValid.
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' Calling the click handler directly produces the report as soon as the form opens.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(moduleName + _
                Resources2.StringTable.GetString2(357228), ex.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            If Not IsValid() Then Exit Sub

            ReportLoad()
            ' ReportLoad leaves report as Nothing when loading fails, so binding is skipped rather
            ' than run on a half-built document.
            If report Is Nothing Then Exit Sub
            ' reportData was just refilled by LoadMemberWiseValues inside ReportLoad, so the
            ' viewer shows rows for the current range.
            report.SetDataSource(reportData)

            With reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                .ReportSource = report
            End With
            Me.Controls.Add(reportViewer)

            ' Caption values and toolbar replacement are applied only when
            ' AppSettings.ShowParameters is on.
            If AppSettings.ShowParameters Then
                With controller
                    .ReportName = AppState.MessageTokenOne + Resources2.StringTable.GetString2(357232)
                    ' Only the from-date feeds this value. A from-date in month 3 gives "March",
                    ' then a string-table separator, then its year. The to-date is ignored.
                    .ReportDate = MonthName(Me.dtpFromDate.Value.Month) & Resources2.StringTable.GetString2(357236) & Me.dtpFromDate.Value.Year
                    .ReportKind = 7
                    .ReportDocument = report
                    .ReplaceToolbarButtons(reportViewer)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357240), ex.Message, "")
        End Try
    End Sub

    Private Function IsValid() As Boolean
        Try
            ' Only the date parts are compared, so time of day does not matter. Equal dates form a
            ' valid one-day range.
            If Me.dtpFromDate.Value.Date > Me.dtpToDate.Value.Date Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(357244), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.dtpFromDate.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357248), ex.Message, "")
            ' An exception here counts as invalid, so btnShow_Click shows nothing.
            Return False
        End Try
    End Function

    Private Sub ReportLoad()
        Dim strRptPath As String = ""
        Try
            ' The report file path is AppState.LicenseKey followed by a string-table suffix.
            strRptPath = AppState.LicenseKey + Resources2.StringTable.GetString2(357252)
            If report IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                report.Close()
                report.Dispose()
            End If
            report = New ReportDocument
            report.Load(strRptPath)
            ' Order is header texts, then query rows into reportData, then the range and title
            ' texts. Each helper catches its own errors, so one failure still lets the rest run
            ' and the report loads with whatever was filled.
            LoadCommonMembers()
            LoadMemberWiseValues()
            LoadCommonValues()

            With controller
                .SetReportFooter(report, Resources2.StringTable.GetString2(357256))
                ' The text object returned by FindTextObject is written to directly.
                .FindTextObject(Resources2.StringTable.GetString2(357260), report).Text = AppState.DisabledMessage
                .SetReportDates(report, Resources2.StringTable.GetString2(357264), Resources2.StringTable.GetString2(357268))
            End With

        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357272), ex.Message, "")
            ' Disposing and clearing the report here is what makes btnShow_Click stop at its
            ' Nothing check.
            If report IsNot Nothing Then
                report.Dispose()
                report = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills four header text objects from AppState values; the report must already be loaded by
    ''' ReportLoad.
    ''' </summary>
    Private Sub LoadCommonMembers()
        Try
            With controller
                With .FindTextObject(Resources2.StringTable.GetString2(357276), report)
                    .Text = AppState.HeaderText1
                End With
                With .FindTextObject(Resources2.StringTable.GetString2(357280), report)
                    .Text = AppState.CurrentUser
                End With
                With .FindTextObject(Resources2.StringTable.GetString2(357284), report)
                    .Text = AppState.ContactInfo
                End With
                With .FindTextObject(Resources2.StringTable.GetString2(357288), report)
                    .Text = AppState.CurrentModule
                End With
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357292), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the date-range heading, a title built from AppState.MessageTokenOne and the
    ''' application name into the loaded report.
    ''' </summary>
    Private Sub LoadCommonValues()
        Try
            With controller
                With .FindTextObject(Resources2.StringTable.GetString2(357296), report)
                    ' The header range uses the same ReportDateFormat format as the date columns in
                    ' the rows.
                    .Text = AppState.MessageTokenOne + Resources2.StringTable.GetString2(357300) + Format$(dtpFromDate.Value.Date, AppState.ReportDateFormat) + Resources2.StringTable.GetString2(357304) + Format$(dtpToDate.Value.Date, AppState.ReportDateFormat)
                End With
                ' The title text object reuses MessageTokenOne, the same prefix as the range
                ' heading.
                .FindTextObject(Resources2.StringTable.GetString2(357308), report).Text = AppState.MessageTokenOne + Resources2.StringTable.GetString2(357312)
                .FindTextObject(Resources2.StringTable.GetString2(357316), report).Text = AppState.AppName
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357320), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadMemberWiseValues()
        Dim strSQL As String = ""

        Dim objCmd As SqlCommand = Nothing
        Dim objSQLDataReader As SqlDataReader = Nothing
        Dim objDataRow As DataRow = Nothing
        Try
            ' Clearing first stops repeated shows from stacking rows from earlier ranges.
            reportData.Clear()

            strSQL = (Resources2.StringTable.GetString2(357324))

            objCmd = New SqlCommand
            With objCmd
                .Parameters.Clear()
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                ' Both bounds are sent as strings. Each picker value is converted with CStr and
                ' then reformatted by DateFormatting.FormatDate, rather than passed as DateTime
                ' values.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(357328), DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(357332), DateFormatting.FormatDate(CStr(dtpToDate.Value), False, True, True))
                objSQLDataReader = .ExecuteReader()
            End With
            ' With no rows the table stays empty, and the report shows its headers with no detail
            ' lines.
            If objSQLDataReader.HasRows Then
                While objSQLDataReader.Read
                    objDataRow = reportData._TM_DT.NewRow()

                    objDataRow.Item(Resources2.StringTable.GetString2(357336)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357340))
                    objDataRow.Item(Resources2.StringTable.GetString2(357344)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357348))
                    ' Two columns go through CDate and ReportDateFormat so they match the
                    ' heading's date format. A value CDate cannot convert raises an exception,
                    ' which ends filling with the rows added so far kept.
                    objDataRow.Item(Resources2.StringTable.GetString2(357352)) = Format$(CDate(objSQLDataReader.Item(Resources2.StringTable.GetString2(357356))), AppState.ReportDateFormat)
                    objDataRow.Item(Resources2.StringTable.GetString2(357360)) = Format$(CDate(objSQLDataReader.Item(Resources2.StringTable.GetString2(357364))), AppState.ReportDateFormat)
                    objDataRow.Item(Resources2.StringTable.GetString2(357368)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357372))
                    objDataRow.Item(Resources2.StringTable.GetString2(357376)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357380))

                    objDataRow.Item(Resources2.StringTable.GetString2(357384)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357388))
                    objDataRow.Item(Resources2.StringTable.GetString2(357392)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357396))
                    objDataRow.Item(Resources2.StringTable.GetString2(357400)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357404))
                    objDataRow.Item(Resources2.StringTable.GetString2(357408)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357412))
                    objDataRow.Item(Resources2.StringTable.GetString2(357416)) = objSQLDataReader.Item(Resources2.StringTable.GetString2(357420))

                    reportData._TM_DT.Rows.Add(objDataRow)
                End While
            End If
        Catch Excep As SqlException
            ' For SQL errors the query text is passed too, so the failing statement reaches
            ' HandleError; other errors pass an empty string.
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357424), Excep.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(moduleName + Resources2.StringTable.GetString2(357428), ex.Message, "")
        Finally
            ' Closing an open reader frees the shared AppState.DbConnection for the next command,
            ' whether the loop finished or threw.
            If Not IsNothing(objSQLDataReader) Then If objSQLDataReader.IsClosed = False Then objSQLDataReader.Close()
            If Not IsNothing(objCmd) Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
            If Not IsNothing(objDataRow) Then objDataRow = Nothing
        End Try
    End Sub
End Class
