' Builds a charges report in a Crystal Reports viewer form, then shows it, prints it or exports it
' to PDF. ShowReport must be called first: it stores the record, slip or sheet id and the output
' mode, then opens the form modally, and the Load handler does all the work. Load picks the
' layout, runs the loaders that fill chargesData and set report text objects through
' ReportController, binds the data, and then chooses one output. When more than one id is
' positive, recordId wins over slipId and slipId over sheetId throughout. FormClosed closes and
' disposes the report document.
Imports Reports.ResourceStrings.StringTable

Public Class ReportViewerForm14
    ''' <summary>
    ''' Prefix for every message passed to AppState.HandleError, so each failure names this form
    ''' plus a per-method suffix.
    ''' </summary>
    Private moduleName As String = GetString2(374676)
    ''' <summary>
    ''' Exactly one of these three ids is expected to be positive; each branch in the form tests
    ''' recordId, then slipId, then sheetId.
    ''' </summary>
    Private recordId As Integer
    Private chargesData As OtherChargesDataSet
    Private report As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private locationText As String
    Private referenceNumber As String = ""
    Private referenceTitle As String = ""
    Private slipId As Integer
    Private sheetId As Integer
    Private controller As ReportController
    ''' <summary>
    ''' Set by ShowReport; if exportToPdf is also True, the export branch runs and printing is
    ''' skipped.
    ''' </summary>
    Private printDirect As Boolean
    Private exportToPdf As Boolean
    ''' <summary>
    ''' Created with the form but added to Controls only on the interactive path, so print and
    ''' export runs never show it.
    ''' </summary>
    Private viewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Runs inside ShowDialog, so the fields set by ShowReport are already in place when it starts.
    ''' </summary>
    Private Sub ReportViewerForm14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.chargesData = New OtherChargesDataSet
            Me.controller = New ReportController
            Me.report = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim reportPath As String
            ' A positive recordId selects the first layout only when AppState.IsUtc is also set;
            ' slip and sheet reports always use the second.
            If AppState.IsUtc And Me.recordId > 0 Then
                reportPath = AppState.LicenseKey + GetString2(374688)
            Else
                reportPath = AppState.LicenseKey + GetString2(374692)
            End If
            Me.report.Load(reportPath)

            ' The loaders run after the layout loads because they find objects in it, and before
            ' SetDataSource so chargesData is complete when it is bound.
            Me.LoadCompanyInfo()
            Me.LoadCharges()
            Me.LoadAddress()
            Me.controller.FindTextObject(GetString2(374696), Me.report).Text = AppState.headerText1
            Me.controller.FindTextObject(GetString2(374700), Me.report).Text = AppState.CurrentUser
            Me.controller.FindTextObject(GetString2(374704), Me.report).Text = AppState.ContactInfo
            Me.controller.FindTextObject(GetString2(374708), Me.report).Text = AppState.CurrentModule

            Me.controller.SetFieldFont(GetString2(374712), Me.report)
            ' Reads row 0 of a table in chargesData; if that table has no rows, the exception
            ' falls through to the general catch and nothing is shown.
            If Not IsDBNull(Me.chargesData.TableCollection.Item(GetString2(374716)).Rows(0).Item(GetString2(374720))) Then
                Me.controller.SetReportHeaders(report, GetString2(374724), GetString2(374728), GetString2(374732), GetString2(374736))
                Me.controller.FindTextObject(GetString2(374740), Me.report).ObjectFormat.EnableSuppress = True
                Me.controller.FindTextObject(GetString2(374744), Me.report).ObjectFormat.EnableSuppress = True
                Me.controller.FindTextObject(GetString2(374748), Me.report).ObjectFormat.EnableSuppress = True
                Me.controller.FindTextObject(GetString2(374752), Me.report).ObjectFormat.EnableSuppress = True
                Me.controller.FindBlobFieldObject(GetString2(374756), Me.report).ObjectFormat.EnableSuppress = True
                Me.controller.FindLineObject(GetString2(374760), Me.report).ObjectFormat.EnableSuppress = True
                ' With a value present, the header text and line objects are hidden and a single
                ' blob field is shown full width at the left edge in their place.
                With Me.controller.FindBlobFieldObject(GetString2(374764), Me.report)
                    .ObjectFormat.EnableSuppress = False
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                ' With no value, the whole section holding that header is hidden, along with its
                ' blob field.
                Me.report.ReportDefinition.Sections(GetString2(374768)).SectionFormat.EnableSuppress = True
                Me.controller.FindBlobFieldObject(GetString2(374772), Me.report).ObjectFormat.EnableSuppress = True
            End If
            ' Runs after the header branch and before the viewer setup, because it fills
            ' referenceNumber, which the interactive path later uses as the file suffix.
            Me.SetReportTexts()

            Me.controller.SetReportDates(Me.report, GetString2(374776), GetString2(374780))
            ' Binding happens after every row has been added by LoadCharges, so the viewer and the
            ' export both see the full data set.
            Me.report.SetDataSource(Me.chargesData)

            Me.viewer.ReportSource = Me.report
            ' The export and print paths close the form as soon as they finish, so ShowDialog
            ' returns without the user seeing it.
            If Me.exportToPdf Then
                ' Creates the output folder on first use so ExportToDisk does not fail on a
                ' missing directory.
                If Not System.IO.Directory.Exists(AppState.ServerHost) Then
                    System.IO.Directory.CreateDirectory(AppState.ServerHost)
                End If
                ' When ShowParameters is set, the file name also includes BranchName; otherwise it
                ' is built from the server folder and the id alone.
                If AppSettings.ShowParameters Then
                    If recordId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374784) & AppState.BranchName & GetString2(374788) & recordId & GetString2(374792))
                    ElseIf slipId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374796) & AppState.BranchName & GetString2(374800) & slipId & GetString2(374804))
                    ElseIf sheetId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374808) & AppState.BranchName & GetString2(374812) & sheetId & GetString2(374816))
                    End If
                Else
                    If recordId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374820) & recordId & GetString2(374824))
                    ElseIf slipId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374828) & slipId & GetString2(374832))
                    ElseIf sheetId > 0 Then
                        report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost & GetString2(374836) & sheetId & GetString2(374840))
                    End If
                End If
                ' Closes even when all three ids are zero and nothing was exported.
                Me.Close()
            ElseIf Me.printDirect Then
                ' Prints one collated copy; a start and end page of 0 send every page.
                report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else

                With Me.viewer
                    .Dock = System.Windows.Forms.DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(Me.viewer)
                ' The toolbar is replaced only when ShowParameters is set; otherwise the viewer
                ' keeps its default buttons.
                If AppSettings.ShowParameters Then
                    With Me.controller
                        .FileSuffix = Me.referenceNumber
                        .ReportName = GetString2(374844)
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        If Me.recordId > 0 Then
                            ' The report kind follows the same id priority as the rest of the
                            ' form: 12 for a record, 11 for a slip, 10 for a sheet.
                            .ReportKind = 12
                        ElseIf Me.slipId > 0 Then
                            .ReportKind = 11
                        ElseIf Me.sheetId > 0 Then
                            .ReportKind = 10
                        End If

                        .ReportDocument = Me.report
                        .ReplaceToolbarButtons(Me.viewer)
                    End With
                End If

            End If

        Catch win32Ex As System.ComponentModel.Win32Exception
            ' Native error code 1223 closes the form quietly; any other Win32 error is reported.
            If win32Ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(Me.moduleName & GetString2(374848), win32Ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(374852), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the report engine's resources with Close and Dispose. The null check covers a form
    ''' closed before Load created the document.
    ''' </summary>
    Private Sub ReportViewerForm14_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.chargesData = Nothing
        Me.viewer = Nothing
        If Me.report IsNot Nothing Then
            Me.report.Close()
            Me.report.Dispose()
        End If
        Me.report = Nothing
        Me.controller = Nothing
    End Sub

    ''' <summary>
    ''' Fills a company table through the shared AppState.SqlAdapter, which is replaced on each
    ''' call, and then arranges the header for it.
    ''' </summary>
    Private Sub LoadCompanyInfo()
        Dim sqlString As String = ""
        Try
            sqlString = GetString2(374856)

            ' Clears the table first so filling it again does not add duplicate rows.
            Me.chargesData.TableCollection.Item(GetString2(374860)).Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sqlString, AppState.DbConnection)
            AppState.SqlAdapter.Fill(Me.chargesData, GetString2(374864))
            AppState.SqlAdapter.Dispose()

            ' The default layout hides the blob field and places four text objects at Left 60.
            Me.controller.FindBlobFieldObject(GetString2(374868), Me.report).ObjectFormat.EnableSuppress = True
            Me.controller.FindTextObject(GetString2(374872), Me.report).Left = 60
            Me.controller.FindTextObject(GetString2(374876), Me.report).Left = 60
            Me.controller.FindTextObject(GetString2(374880), Me.report).Left = 60
            Me.controller.FindTextObject(GetString2(374884), Me.report).Left = 60
            ' If the first row's column is non-empty, the blob field is shown and the four texts
            ' move right to Left 1560 to make room for it.
            If Len(Me.chargesData.TableCollection.Item(GetString2(374888)).Rows(0).Item(GetString2(374892)).ToString) > 0 Then
                Me.controller.FindBlobFieldObject(GetString2(374896), Me.report).ObjectFormat.EnableSuppress = False
                Me.controller.FindTextObject(GetString2(374900), Me.report).Left = 1560
                Me.controller.FindTextObject(GetString2(374904), Me.report).Left = 1560
                Me.controller.FindTextObject(GetString2(374908), Me.report).Left = 1560
                Me.controller.FindTextObject(GetString2(374912), Me.report).Left = 1560
            End If
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me.moduleName & GetString2(374916), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(374920), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one report row per charge line. Only lines whose flag is True get formatted amounts
    ''' and count toward the two totals; the rest show the PlaceholderText placeholder. For example,
    ''' flagged lines with amounts 100/20 and 50/5 give totals of 150 and 25 and a grand total of
    ''' 175.
    ''' </summary>
    Private Sub LoadCharges()
        Dim sqlStr As String = ""
        Dim i As Integer
        Dim sda As SqlClient.SqlDataAdapter = Nothing
        Dim dt As DataTable = Nothing
        Dim drReturn As DataRow = Nothing
        Dim deTotalAmount_D As Double = 0
        Dim deTotalAmount_H As Double = 0
        ' Starts True and turns False when any line is flagged or when the query returns no rows.
        ' So placeholders replace the totals only when rows exist but none is flagged; an empty
        ' result shows formatted zeros.
        Dim noData As Boolean = True

        Try
            ' The query text depends on the id priority; the id value is concatenated into it.
            If Me.recordId > 0 Then
                sqlStr = GetString2(374924) & recordId & GetString2(374928)
            ElseIf Me.slipId > 0 Then
                sqlStr = GetString2(374932) & slipId & GetString2(374936)
            ElseIf Me.sheetId > 0 Then
                sqlStr = GetString2(374940) & Me.sheetId & GetString2(374944)
            End If

            dt = New DataTable
            sda = New SqlClient.SqlDataAdapter(sqlStr, AppState.DbConnection)
            sda.Fill(dt)
            sda.Dispose()
            If dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    drReturn = Me.chargesData.TableCollection.Item(GetString2(374948)).NewRow
                    drReturn.Item(GetString2(374952)) = dt.Rows(i).Item(GetString2(374956))
                    drReturn.Item(GetString2(374960)) = dt.Rows(i).Item(GetString2(374964))
                    drReturn.Item(GetString2(374968)) = dt.Rows(i).Item(GetString2(374972))
                    If dt.Rows(i).Item(GetString2(374976)) = True Then
                        drReturn.Item(GetString2(374980)) = Format(dt.Rows(i).Item(GetString2(374984)), AppState.AmountFormat)
                        drReturn.Item(GetString2(374988)) = Format(dt.Rows(i).Item(GetString2(374992)), AppState.AmountFormat)
                        drReturn.Item(GetString2(374996)) = Format(dt.Rows(i).Item(GetString2(375000)), AppState.AmountFormat)
                        ' Each addend is the formatted text converted back to Double, so it
                        ' carries only the precision that AmountFormat shows.
                        deTotalAmount_D += Format(dt.Rows(i).Item(GetString2(375004)), AppState.AmountFormat)
                        deTotalAmount_H += Format(dt.Rows(i).Item(GetString2(375008)), AppState.AmountFormat)
                        noData = False
                    Else
                        drReturn.Item(GetString2(375012)) = AppState.PlaceholderText
                        drReturn.Item(GetString2(375016)) = AppState.PlaceholderText
                        drReturn.Item(GetString2(375020)) = AppState.PlaceholderText
                    End If
                    drReturn.Item(GetString2(375024)) = dt.Rows(i).Item(GetString2(375028))
                    ' The extra columns are filled only for record reports; slip and sheet rows
                    ' leave them unset.
                    If Me.recordId > 0 Then
                        drReturn.Item(GetString2(375032)) = dt.Rows(i).Item(GetString2(375036))
                        drReturn.Item(GetString2(375040)) = dt.Rows(i).Item(GetString2(375044))
                        drReturn.Item(GetString2(375048)) = dt.Rows(i).Item(GetString2(375052))
                        drReturn.Item(GetString2(375056)) = dt.Rows(i).Item(GetString2(375060))

                        ' A DBNull source value becomes an empty string. A non-null value is
                        ' formatted only when its own flag is True, and otherwise gets the
                        ' placeholder.
                        If IsDBNull(dt.Rows(i).Item(GetString2(375064))) Then
                            drReturn.Item(GetString2(375068)) = ""
                        Else
                            If dt.Rows(i).Item(GetString2(375072)) = True Then
                                drReturn.Item(GetString2(375076)) = Format(dt.Rows(i).Item(GetString2(375080)), AppState.AmountFormat)
                            Else
                                drReturn.Item(GetString2(375084)) = AppState.PlaceholderText
                            End If
                        End If
                    End If
                    Me.chargesData.TableCollection.Item(GetString2(375088)).Rows.Add(drReturn)
                Next
            Else
                ' An empty result counts as data, so the totals show formatted zeros instead of
                ' placeholders.
                noData = False
            End If

            ' With three lines all unflagged, noData stays True and all three total fields show
            ' AppState.PlaceholderText.
            If noData Then
                Me.controller.FindTextObject(GetString2(375092), Me.report).Text = AppState.PlaceholderText
                Me.controller.FindTextObject(GetString2(375096), Me.report).Text = AppState.PlaceholderText
                Me.controller.FindTextObject(GetString2(375100), Me.report).Text = AppState.PlaceholderText
            Else
                Me.controller.FindTextObject(GetString2(375104), Me.report).Text = Format(deTotalAmount_D, AppState.AmountFormat)
                Me.controller.FindTextObject(GetString2(375108), Me.report).Text = Format(deTotalAmount_H, AppState.AmountFormat)
                Me.controller.FindTextObject(GetString2(375112), Me.report).Text = Format(deTotalAmount_D + deTotalAmount_H, AppState.AmountFormat)
            End If
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me.moduleName & GetString2(375116), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(375120), ex.Message, "")
        Finally
            If Not sda Is Nothing Then
                sda = Nothing
            End If
            If Not dt Is Nothing Then
                dt.Rows.Clear()
                dt = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for callers. It stores the ids and output mode, then blocks in ShowDialog until
    ''' Load has shown, printed or exported the report and the form closes.
    ''' </summary>
    Public Sub ShowReport(ByVal recordNo As Integer, ByVal slipNo As Integer, ByVal sheetNo As Integer, ByVal location As String, Optional ByVal printOnly As Boolean = False, Optional ByVal exportOnly As Boolean = False)
        Try
            Me.recordId = recordNo
            Me.locationText = location
            Me.slipId = slipNo
            Me.sheetId = sheetNo
            Me.printDirect = printOnly
            Me.exportToPdf = exportOnly
            ' Compared case-insensitively, so "Main" and "MAIN" match. A location equal to the
            ' device's own is cleared, and the report then shows an empty location.
            If UCase(Me.locationText) = UCase(AppState.DeviceLocation) Then
                Me.locationText = ""
            End If
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(375124), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the address lines through the controller; the literal 13 is passed through unchanged.
    ''' </summary>
    Private Sub LoadAddress()
        Try
            Me.controller.LoadAddressLines(Me.report, 13)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(375128), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the location and message texts, then fetches the reference title and number before
    ''' writing them into the report.
    ''' </summary>
    Private Sub SetReportTexts()
        Try
            Me.controller.FindTextObject(GetString2(375132), Me.report).Text = Me.locationText
            Me.controller.FindTextObject(GetString2(375136), Me.report).Text = AppState.MessageTokenOne & GetString2(375140)

            Me.controller.FindTextObject(GetString2(375144), Me.report).Text = AppState.DisabledMessage
            Me.controller.SetReportDates(Me.report, GetString2(375148), GetString2(375152))
            ' Must run before the last two assignments, which read referenceTitle and
            ' referenceNumber.
            Me.LoadReferenceNumbers()

            ' The template's token is replaced with AppState.AppName before it is written to the
            ' report.
            Me.controller.FindTextObject(GetString2(375156), Me.report).Text = GetString2(375160).Replace(GetString2(375164), AppState.AppName)
            Me.controller.FindTextObject(GetString2(375168), Me.report).Text = Me.referenceTitle
            Me.controller.FindTextObject(GetString2(375172), Me.report).Text = Me.referenceNumber
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(375176), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a title and number for whichever id is active. If no row comes back, both fields
    ''' keep their initial empty strings.
    ''' </summary>
    Private Sub LoadReferenceNumbers()
        Dim sqlStr As String = ""
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim drReturn As SqlClient.SqlDataReader = Nothing
        Dim iData As Integer
        Try
            If Me.recordId > 0 Then
                sqlStr = GetString2(375180)
                iData = recordId
            ElseIf Me.slipId > 0 Then
                sqlStr = GetString2(375184)
                iData = slipId
            ElseIf Me.sheetId > 0 Then
                sqlStr = GetString2(375188)
                iData = sheetId
            End If


            ' When all three ids are zero, sqlStr stays empty and no query runs.
            If sqlStr.Trim <> "" Then
                sqlCmd = New SqlClient.SqlCommand
                With sqlCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sqlStr
                    .Parameters.Clear()
                    ' Unlike LoadCharges, the id is sent as a command parameter here and not
                    ' concatenated into the SQL.
                    .Parameters.AddWithValue(GetString2(375192), iData)
                    drReturn = .ExecuteReader
                    ' Only the first row is read; any further rows are ignored.
                    If drReturn.HasRows Then
                        drReturn.Read()
                        Me.referenceTitle = drReturn.Item(GetString2(375196))
                        Me.referenceNumber = drReturn.Item(GetString2(375200))
                    End If
                End With
            End If

        Catch sqlEx As SqlClient.SqlException
            ' Passes the SQL text to the error handler for context on database errors only.
            AppState.HandleError(Me.moduleName & GetString2(375204), sqlEx.Message, sqlStr)
        Catch ex As Exception
            AppState.HandleError(Me.moduleName & GetString2(375208), ex.Message, "")
        Finally
            ' Closes the reader, because an open reader on the shared AppState.DbConnection blocks
            ' other commands on that connection.
            If Not drReturn Is Nothing Then
                If Not drReturn.IsClosed Then
                    drReturn.Close()
                End If
                drReturn = Nothing
            End If
            If Not sqlCmd Is Nothing Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Sub
End Class
