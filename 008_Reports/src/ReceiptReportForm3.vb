' Builds a receipt-style Crystal report for one group id and then previews it in an embedded
' viewer, prints it directly or exports it to PDF. A caller passes the mode and options to
' ShowReceipt, which opens the form modally. Opening the form raises Load, which creates the
' dataset and controller, loads the report file, fills the AmountPaid rows from several database
' queries with card details looked up through a payment gateway object, sets text and image
' objects, and binds the dataset. In one mode a receipt-number combo narrows the rows, and the
' Show button reruns the whole Load sequence. Form-level fields carry the caller's options, the
' report, the dataset and the controller between these methods.
Partial Public Class ReceiptReportForm3

    ''' <summary>
    ''' InitializeComponent has to run before Load, because LoadReport toggles the designer controls
    ''' cboReciptNo, btnShow and lblReceiptNo.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Used as the prefix of every error context passed to AppState.HandleError, so each message
    ''' can be traced back to this form.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(347908)
    Private groupId As Integer
    Private reportData As GroupAmountPaidDataSet
    Private report As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Private reportCaption As String
    Private locationName As String
    Private receiptCount As Integer
    ''' <summary>
    ''' Compared against two fixed strings in LoadReport. One value selects the payments listing and
    ''' the other selects the transactions listing with the receipt selector. Any other value loads
    ''' the report file but fills no rows.
    ''' </summary>
    Private reportMode As String
    Private receiptNo As String
    ''' <summary>
    ''' Persists across reruns of Load triggered by btnShow. Because the combo is bound only once,
    ''' the user's selected receipt number survives each rerun.
    ''' </summary>
    Private comboFilled As Boolean = False
    Private controller As ReportController
    ''' <summary>
    ''' printDirect and exportPdf are set by ShowReceipt before the form is shown. When both are
    ''' True, export takes precedence in Load, and the form closes without ever showing the viewer.
    ''' </summary>
    Private printDirect As Boolean
    Private exportPdf As Boolean
    ''' <summary>
    ''' Created together with the form, but only added to Controls in preview mode. In print and
    ''' export mode it is only used as a holder for ReportSource.
    ''' </summary>
    Private viewer As New CrystalDecisions.Windows.Forms.CrystalReportViewer

    ''' <summary>
    ''' Closes and disposes the ReportDocument so the report engine releases it. The other
    ''' references are cleared so the form holds nothing more once it is closed.
    ''' </summary>
    Private Sub ReceiptReportForm3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        controller = Nothing
        viewer = Nothing
        If report IsNot Nothing Then
            report.Close()
            report.Dispose()
        End If
        report = Nothing
        reportData = Nothing
    End Sub

    ''' <summary>
    ''' Runs when ShowReceipt calls ShowDialog, and again whenever btnShow is clicked. The order of
    ''' calls matters. The dataset and controller must exist before LoadReport, because LoadReport
    ''' already uses the controller and fills dataset rows. Every Set/Load helper below writes into
    ''' the report object that LoadReport creates.
    ''' </summary>
    Private Sub ReceiptReportForm3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            'RecordsTable datasource for the reports 
            reportData = New GroupAmountPaidDataSet
            controller = New ReportController
            'Properly load ReportDocument
            LoadReport()
            'Set Fields for the report
            SetHeaderFields()
            SetReportFields()
            LoadSummaryText()
            LoadHeaderData()
            ' Reads row 0 of the table that LoadHeaderData just filled. If that query returned no
            ' rows, Rows(0) throws and the outer Catch reports it, so nothing later runs: no data
            ' source is set and no viewer is added.
            If Not IsDBNull(reportData.DataTables(Resources2.StringTable.GetString2(347912)).Rows(0)(Resources2.StringTable.GetString2(347916))) Then
                ' When the column holds a value, the controller sets the report headers, four text
                ' objects, one image and one line are hidden, and a second image is shown in their
                ' place.
                controller.SetReportHeaders(report, Resources2.StringTable.GetString2(347920), Resources2.StringTable.GetString2(347924), Resources2.StringTable.GetString2(347928), Resources2.StringTable.GetString2(347932))
                controller.FindTextObject(Resources2.StringTable.GetString2(347936), report).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(347940), report).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(347944), report).ObjectFormat.EnableSuppress = True
                controller.FindTextObject(Resources2.StringTable.GetString2(347948), report).ObjectFormat.EnableSuppress = True
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(347952), report).ObjectFormat.EnableSuppress = True
                controller.FindLineObject(Resources2.StringTable.GetString2(347956), report).ObjectFormat.EnableSuppress = True
                With controller.FindBlobFieldObject(Resources2.StringTable.GetString2(347960), report)
                    .ObjectFormat.EnableSuppress = False
                    ' Crystal object sizes are in twips (1440 per inch). This makes the image 8
                    ' inches wide (11520 / 1440) and about 0.88 inch tall (1270 / 1440), placed at
                    ' the left edge.
                    .Height = 1270
                    .Width = 11520
                    .Left = 0
                End With
            Else
                ' When the column is DBNull, the whole named section and its image are hidden.
                report.ReportDefinition.Sections(Resources2.StringTable.GetString2(347964)).SectionFormat.EnableSuppress = True
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(347968), report).ObjectFormat.EnableSuppress = True
            End If
            ' The data source is bound only after every helper has filled its rows, so the report
            ' reads the completed AmountPaid and header tables.
            report.SetDataSource(reportData)
            viewer.ReportSource = report

            If exportPdf Then
                ' The PDF path is AppState.ServerHost, a fixed string, the group id and a fixed
                ' suffix. Exporting again for the same group therefore writes to the same path.
                report.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, AppState.ServerHost + Resources2.StringTable.GetString2(347972) + CStr(groupId) + Resources2.StringTable.GetString2(347976))
                Me.Close()
            ElseIf printDirect Then
                ' Sends one collated copy to the report's printer without preview. The form then
                ' closes straight away.
                report.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            Else
                With viewer
                    .Dock = DockStyle.Fill
                    .DisplayGroupTree = False
                End With
                Me.Controls.Add(viewer)
                ' Only when AppSettings.ShowParameters is on does the controller receive the
                ' report metadata and swap the viewer's toolbar buttons. Otherwise the viewer
                ' keeps its stock toolbar.
                If AppSettings.ShowParameters Then
                    With controller
                        .ReportName = Resources2.StringTable.GetString2(347980)
                        .ReportDate = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .ReportKind = 16
                        .ReportDocument = report
                        .ReplaceToolbarButtons(viewer)
                    End With
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(347984), ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Writes application-wide values (header text, current user, contact info, current module)
    ''' into fixed text objects. It then asks the controller to set the font of one field. A missing
    ''' object raises an error that this method's own Catch reports, so the rest of Load still runs.
    ''' </summary>
    Private Sub SetHeaderFields()
        Try
            controller.FindTextObject(Resources2.StringTable.GetString2(347988), report).Text = AppState.headerText1
            controller.FindTextObject(Resources2.StringTable.GetString2(347992), report).Text = AppState.CurrentUser
            controller.FindTextObject(Resources2.StringTable.GetString2(347996), report).Text = AppState.ContactInfo
            controller.FindTextObject(Resources2.StringTable.GetString2(348000), report).Text = AppState.CurrentModule
            controller.SetFieldFont(Resources2.StringTable.GetString2(348004), report)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348008), ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Fills the text objects that depend on the caller: the location, the caption passed to
    ''' ShowReceipt, and the application name (used twice). The controller then fills the two date
    ''' objects.
    ''' </summary>
    Private Sub SetReportFields()
        Try
            ' Blank when ShowReceipt found that the location matches AppState.DeviceLocation.
            controller.FindTextObject(Resources2.StringTable.GetString2(348012), report).Text = locationName
            controller.FindTextObject(Resources2.StringTable.GetString2(348016), report).Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(348020)
            controller.FindTextObject(Resources2.StringTable.GetString2(348024), report).Text = reportCaption
            controller.FindTextObject(Resources2.StringTable.GetString2(348028), report).Text = Resources2.StringTable.GetString2(348032)
            controller.FindTextObject(Resources2.StringTable.GetString2(348036), report).Text = AppState.AppName
            controller.FindTextObject(Resources2.StringTable.GetString2(348040), report).Text = AppState.AppName
            controller.SetReportDates(report, Resources2.StringTable.GetString2(348044), Resources2.StringTable.GetString2(348048))
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348052), ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Loads the report file from a path built on AppState.LicenseKey, and then fills rows
    ''' according to reportMode. Any previous ReportDocument is closed and disposed first, which
    ''' matters when btnShow reruns Load.
    ''' </summary>
    Private Sub LoadReport()
        Dim cboCriteria As String = ""
        Dim reportPath As String = ""
        Try
            reportPath = AppState.LicenseKey & Resources2.StringTable.GetString2(348056)
            If report IsNot Nothing Then
                report.Close()
                report.Dispose()
            End If
            report = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            report.Load(reportPath)
            ' Payments mode: the receipt selector is hidden and all payment rows for the group are
            ' loaded. The Return skips the combo logic entirely.
            If reportMode = Resources2.StringTable.GetString2(348060) Then
                cboReciptNo.Visible = False
                btnShow.Visible = False
                lblReceiptNo.Visible = False
                controller.FindTextObject(Resources2.StringTable.GetString2(348064), report).Text = Resources2.StringTable.GetString2(348068)
                LoadPayments()
                Return
            ElseIf reportMode = Resources2.StringTable.GetString2(348072) Then
                cboReciptNo.Visible = True
                btnShow.Visible = True
                lblReceiptNo.Visible = True
                'Populate ComboBox
                controller.FindTextObject(Resources2.StringTable.GetString2(348076), report).Text = Resources2.StringTable.GetString2(348080)
                ' The lookup query embeds the group id three times. If it fails, the SqlException
                ' handler below reports this text as context.
                cboCriteria = Resources2.StringTable.GetString2(348084) & CStr(groupId) & Resources2.StringTable.GetString2(348088)
                cboCriteria &= Resources2.StringTable.GetString2(348092)
                cboCriteria &= Resources2.StringTable.GetString2(348096) & CStr(groupId) & Resources2.StringTable.GetString2(348100)
                cboCriteria &= Resources2.StringTable.GetString2(348104)
                cboCriteria &= Resources2.StringTable.GetString2(348108) & CStr(groupId) & Resources2.StringTable.GetString2(348112)
                If comboFilled = False Then
                    DatabaseModule.BindLookupControl(cboCriteria, cboReciptNo, False, True)
                    comboFilled = True 'only fill combobox once.
                End If
                ' Read after binding, so on the first run this is whatever the bound combo shows
                ' by default. On reruns it is the user's current choice, which LoadTransactions
                ' uses as its filter.
                receiptNo = cboReciptNo.Text
                LoadTransactions()
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348116), ex.Message, cboCriteria)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348120), ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Runs a single-value query for the group and writes the returned string into one text object.
    ''' A query failure is reported together with the SQL that caused it.
    ''' </summary>
    Private Sub LoadSummaryText()
        Dim sql As String = ""
        Dim result As String = ""
        Try
            sql = Resources2.StringTable.GetString2(348124) & CStr(groupId) & ""
            result = DatabaseModule.QueryString(sql)
            controller.FindTextObject(Resources2.StringTable.GetString2(348128), report).Text = result
        Catch ex As SqlClient.SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348132), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348136), ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Entry point for callers. Every option must be stored in fields before ShowDialog, because
    ''' all the work happens in the Load handler that ShowDialog raises. The call blocks until the
    ''' form closes, which happens immediately in print and export modes.
    ''' </summary>
    Public Sub ShowReceipt(ByVal mode As String, ByVal id As Integer, ByVal caption As String, ByVal location As String, Optional ByVal printOnly As Boolean = False, Optional ByVal exportOnly As Boolean = False)
        Try
            reportMode = mode
            groupId = id
            reportCaption = caption
            locationName = location
            printDirect = printOnly
            exportPdf = exportOnly
            ' The comparison ignores case, so "Main" and "MAIN" both match the device location. In
            ' that case the location line is printed blank.
            If UCase(locationName) = UCase(AppState.DeviceLocation) Then
                locationName = ""
            End If
            Me.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348140), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Refills the header table from a fixed query using the shared AppState.SqlAdapter, and lays
    ''' out four text objects around an optional image. Fill appends to an existing table, so the
    ''' rows are cleared first to keep Rows(0) the newly queried row.
    ''' </summary>
    Private Sub LoadHeaderData()
        Dim sql As String = ""
        Try
            sql = Resources2.StringTable.GetString2(348144)
            reportData.DataTables(Resources2.StringTable.GetString2(348148)).Rows.Clear()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(reportData, Resources2.StringTable.GetString2(348152))
            AppState.SqlAdapter.Dispose()
            controller.FindBlobFieldObject(Resources2.StringTable.GetString2(348156), report).ObjectFormat.EnableSuppress = True
            ' Default layout: the image is hidden and the four text objects start 60 twips from
            ' the left edge.
            controller.FindTextObject(Resources2.StringTable.GetString2(348160), report).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(348164), report).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(348168), report).Left = 60
            controller.FindTextObject(Resources2.StringTable.GetString2(348172), report).Left = 60
            ' DBNull.ToString gives an empty string, so a null value counts as empty here. Only a
            ' non-empty value shows the image and moves the four text objects right, by 1500 twips
            ' (from 60 to 1560), to make room for it.
            If Len(reportData.DataTables(Resources2.StringTable.GetString2(348176)).Rows(0)(Resources2.StringTable.GetString2(348180)).ToString) > 0 Then
                controller.FindBlobFieldObject(Resources2.StringTable.GetString2(348184), report).ObjectFormat.EnableSuppress = False
                controller.FindTextObject(Resources2.StringTable.GetString2(348188), report).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(348192), report).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(348196), report).Left = 1560
                controller.FindTextObject(Resources2.StringTable.GetString2(348200), report).Left = 1560
            End If

        Catch ex As SqlClient.SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348204), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348208), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fills AmountPaid for the whole group from three queries of the same shape. Each reader row
    ''' adds one row, and a second, negated row when a flag column is true. Card details come from
    ''' the gateway only when the row's id column is positive.
    ''' </summary>
    Private Sub LoadPayments()
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim newrow As DataRow
        Dim Gateway As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayId, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, _
                                                   AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim MyPayment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

        Try
            ' The group id and the TransactionPayment type value are concatenated into the query
            ' text. The later queries add further clauses that repeat the group id.
            sql = Resources2.StringTable.GetString2(348212) & CStr(groupId) & Resources2.StringTable.GetString2(348216) & _
                CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348220)
            reportData.DataTables(Resources2.StringTable.GetString2(348224)).Rows.Clear()
            cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            reader = cmd.ExecuteReader
            Do While reader.Read = True
                newrow = reportData.AmountPaid.NewRow
                ' Val returns 0 for empty or non-numeric text, so rows without a positive id skip
                ' the gateway call and leave the card columns unset. This lookup passes two ids,
                ' while the one for the second row passes a single id.
                If Val(reader.Item(Resources2.StringTable.GetString2(348228))) > 0 Then
                    MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348232)))), CInt(Val(reader.Item(Resources2.StringTable.GetString2(348236)))))
                    newrow.Item(Resources2.StringTable.GetString2(348240)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    newrow.Item(Resources2.StringTable.GetString2(348244)) = MyPayment.AuthenticationCode
                End If
                newrow.Item(Resources2.StringTable.GetString2(348248)) = reader.Item(Resources2.StringTable.GetString2(348252))
                newrow.Item(Resources2.StringTable.GetString2(348256)) = reader.Item(Resources2.StringTable.GetString2(348260)) & Resources2.StringTable.GetString2(348264) & reader.Item(Resources2.StringTable.GetString2(348268)) & Resources2.StringTable.GetString2(348272)
                newrow.Item(Resources2.StringTable.GetString2(348276)) = Val(reader.Item(Resources2.StringTable.GetString2(348280)))
                newrow.Item(Resources2.StringTable.GetString2(348284)) = reader.Item(Resources2.StringTable.GetString2(348288))
                reportData.AmountPaid.Rows.Add(newrow)
                ' The flag column is tested as a Boolean. When it is true, a companion row is
                ' added whose amount is the same figure negated. For example, an amount of 50
                ' yields rows of 50 and -50.
                If reader.Item(Resources2.StringTable.GetString2(348292)) Then
                    newrow = reportData.AmountPaid.NewRow
                    If Val(reader.Item(Resources2.StringTable.GetString2(348296))) > 0 Then
                        MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348300)))))
                        newrow.Item(Resources2.StringTable.GetString2(348304)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    End If
                    newrow.Item(Resources2.StringTable.GetString2(348308)) = reader.Item(Resources2.StringTable.GetString2(348312))
                    newrow.Item(Resources2.StringTable.GetString2(348316)) = reader.Item(Resources2.StringTable.GetString2(348320)) & Resources2.StringTable.GetString2(348324) & reader.Item(Resources2.StringTable.GetString2(348328)) & Resources2.StringTable.GetString2(348332)
                    newrow.Item(Resources2.StringTable.GetString2(348336)) = -1 * Val(reader.Item(Resources2.StringTable.GetString2(348340)))
                    newrow.Item(Resources2.StringTable.GetString2(348344)) = reader.Item(Resources2.StringTable.GetString2(348348))
                    reportData.AmountPaid.Rows.Add(newrow)
                End If
            Loop

            sql = Resources2.StringTable.GetString2(348352) & CStr(groupId) & Resources2.StringTable.GetString2(348356) & _
                CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348360)
            sql &= Resources2.StringTable.GetString2(348364)
            sql &= Resources2.StringTable.GetString2(348368) & CStr(groupId) & Resources2.StringTable.GetString2(348372)
            ' SqlClient normally allows only one open reader per connection. Each reader must
            ' therefore be closed before the next command runs on AppState.DbConnection, or
            ' ExecuteReader throws.
            reader.Close()
            cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            reader = cmd.ExecuteReader
            Do While reader.Read = True
                newrow = reportData.AmountPaid.NewRow
                If Val(reader.Item(Resources2.StringTable.GetString2(348376))) > 0 Then
                    MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348380)))), CInt(Val(reader.Item(Resources2.StringTable.GetString2(348384)))))
                    newrow.Item(Resources2.StringTable.GetString2(348388)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    newrow.Item(Resources2.StringTable.GetString2(348392)) = MyPayment.AuthenticationCode
                End If
                newrow.Item(Resources2.StringTable.GetString2(348396)) = reader.Item(Resources2.StringTable.GetString2(348400))
                newrow.Item(Resources2.StringTable.GetString2(348404)) = reader.Item(Resources2.StringTable.GetString2(348408)) & Resources2.StringTable.GetString2(348412) & reader.Item(Resources2.StringTable.GetString2(348416)) & Resources2.StringTable.GetString2(348420)
                newrow.Item(Resources2.StringTable.GetString2(348424)) = Val(reader.Item(Resources2.StringTable.GetString2(348428)))
                newrow.Item(Resources2.StringTable.GetString2(348432)) = reader.Item(Resources2.StringTable.GetString2(348436))
                reportData.AmountPaid.Rows.Add(newrow)
                If reader.Item(Resources2.StringTable.GetString2(348440)) Then
                    newrow = reportData.AmountPaid.NewRow
                    If Val(reader.Item(Resources2.StringTable.GetString2(348444))) > 0 Then
                        MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348448)))))
                        newrow.Item(Resources2.StringTable.GetString2(348452)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    End If
                    newrow.Item(Resources2.StringTable.GetString2(348456)) = reader.Item(Resources2.StringTable.GetString2(348460))
                    newrow.Item(Resources2.StringTable.GetString2(348464)) = reader.Item(Resources2.StringTable.GetString2(348468)) & Resources2.StringTable.GetString2(348472) & reader.Item(Resources2.StringTable.GetString2(348476)) & Resources2.StringTable.GetString2(348480)
                    newrow.Item(Resources2.StringTable.GetString2(348484)) = -1 * Val(reader.Item(Resources2.StringTable.GetString2(348488)))
                    newrow.Item(Resources2.StringTable.GetString2(348492)) = reader.Item(Resources2.StringTable.GetString2(348496))
                    reportData.AmountPaid.Rows.Add(newrow)
                End If
            Loop

            ' The third query follows the same pattern with its own fixed clauses. Its reader is
            ' left open when the loop ends and is closed in Finally.
            sql = Resources2.StringTable.GetString2(348500) & CStr(groupId) & Resources2.StringTable.GetString2(348504) & _
                CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348508)
            sql &= Resources2.StringTable.GetString2(348512)
            sql &= Resources2.StringTable.GetString2(348516) & CStr(groupId) & Resources2.StringTable.GetString2(348520)
            reader.Close()
            cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            reader = cmd.ExecuteReader
            Do While reader.Read = True
                newrow = reportData.AmountPaid.NewRow
                If Val(reader.Item(Resources2.StringTable.GetString2(348524))) > 0 Then
                    MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348528)))), CInt(Val(reader.Item(Resources2.StringTable.GetString2(348532)))))
                    newrow.Item(Resources2.StringTable.GetString2(348536)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    newrow.Item(Resources2.StringTable.GetString2(348540)) = MyPayment.AuthenticationCode
                End If
                newrow.Item(Resources2.StringTable.GetString2(348544)) = reader.Item(Resources2.StringTable.GetString2(348548))
                newrow.Item(Resources2.StringTable.GetString2(348552)) = reader.Item(Resources2.StringTable.GetString2(348556)) & Resources2.StringTable.GetString2(348560) & reader.Item(Resources2.StringTable.GetString2(348564)) & Resources2.StringTable.GetString2(348568)
                newrow.Item(Resources2.StringTable.GetString2(348572)) = Val(reader.Item(Resources2.StringTable.GetString2(348576)))
                newrow.Item(Resources2.StringTable.GetString2(348580)) = reader.Item(Resources2.StringTable.GetString2(348584))
                reportData.AmountPaid.Rows.Add(newrow)
                If reader.Item(Resources2.StringTable.GetString2(348588)) Then
                    newrow = reportData.AmountPaid.NewRow
                    If Val(reader.Item(Resources2.StringTable.GetString2(348592))) > 0 Then
                        MyPayment = Gateway.GetPaymentID(CInt(Val(reader.Item(Resources2.StringTable.GetString2(348596)))))
                        newrow.Item(Resources2.StringTable.GetString2(348600)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    End If
                    newrow.Item(Resources2.StringTable.GetString2(348604)) = reader.Item(Resources2.StringTable.GetString2(348608))
                    newrow.Item(Resources2.StringTable.GetString2(348612)) = reader.Item(Resources2.StringTable.GetString2(348616)) & Resources2.StringTable.GetString2(348620) & reader.Item(Resources2.StringTable.GetString2(348624)) & Resources2.StringTable.GetString2(348628)
                    newrow.Item(Resources2.StringTable.GetString2(348632)) = -1 * Val(reader.Item(Resources2.StringTable.GetString2(348636)))
                    newrow.Item(Resources2.StringTable.GetString2(348640)) = reader.Item(Resources2.StringTable.GetString2(348644))
                    reportData.AmountPaid.Rows.Add(newrow)
                End If
            Loop

        Catch ex As SqlClient.SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348648), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(348652), ex.Message, "")
        Finally
            ' Runs on success and on failure alike. It closes whichever reader is still open and
            ' drops the command and the gateway references.
            Gateway = Nothing
            MyPayment = Nothing

            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Fills AmountPaid for the group from two transaction sources, plus a third when
    ''' AppState.NewServiceEnabled is on. Rows are narrowed to one receipt when one is selected. It
    ''' also sets the total text object, showing either the sum of the flagged amounts or
    ''' AppState.PlaceholderText.
    ''' </summary>
    Private Sub LoadTransactions()
        Dim MonthArrow As Boolean = False
        Dim NextMonthArrow As Boolean = False
        Dim OneMoreMonthArrow As Boolean = False
        Dim BillTotalArrow As Boolean = True
        Dim sql As String = ""
        Dim TransactionTable As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim Total As Double = 0
        Dim NewRow As DataRow
        Dim Gateway As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayId, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Dim MyPayment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

        Try
            ' Clears the dataset's first table by index, while the later code adds rows through
            ' the typed AmountPaid table.
            reportData.DataTables(0).Clear()
            TransactionTable = Resources2.StringTable.GetString2(348656)
            ' Each source uses the same query shape with a different table name in
            ' TransactionTable, so all three blocks stay interchangeable.
            sql = Resources2.StringTable.GetString2(348660) & TransactionTable & Resources2.StringTable.GetString2(348664) & CStr(groupId) & Resources2.StringTable.GetString2(348668) & CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348672)
            ' VB's And evaluates both sides. The filter is added only when receiptNo differs from
            ' a fixed sentinel and is not empty. An empty combo therefore lists every transaction
            ' for the group. Quotes are doubled, so O'Neil becomes O''Neil inside the literal.
            If receiptNo <> Resources2.StringTable.GetString2(348676) And receiptNo.Length > 0 Then
                sql &= Resources2.StringTable.GetString2(348680) & receiptNo.Replace("'", "''") & Resources2.StringTable.GetString2(348684)
            End If
            sql &= Resources2.StringTable.GetString2(348688)
            cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)

            reader = cmd.ExecuteReader
            ' Each source sets its own flag when it returns rows. These flags decide at the
            ' end whether the total cell keeps the PlaceholderText text.
            If reader.HasRows Then
                MonthArrow = True

            End If
            Do While reader.Read = True

                NewRow = reportData.AmountPaid.NewRow
                NewRow(Resources2.StringTable.GetString2(348692)) = reader(Resources2.StringTable.GetString2(348696))
                ' The description is one column, optionally followed by a second column wrapped in
                ' fixed strings. When the second column's text is empty, nothing is appended.
                NewRow(Resources2.StringTable.GetString2(348700)) = reader(Resources2.StringTable.GetString2(348704)) & IIf(reader(Resources2.StringTable.GetString2(348708)).ToString = "", "", Resources2.StringTable.GetString2(348712) & reader(Resources2.StringTable.GetString2(348716)) & Resources2.StringTable.GetString2(348720))
                ' As in LoadPayments, the gateway is asked for card number and code only when the
                ' id column is positive.
                If Val(reader(Resources2.StringTable.GetString2(348724))) > 0 Then
                    MyPayment = Gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(348728)))), CInt(Val(reader(Resources2.StringTable.GetString2(348732)))))
                    NewRow(Resources2.StringTable.GetString2(348736)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    NewRow(Resources2.StringTable.GetString2(348740)) = MyPayment.AuthenticationCode
                End If
                NewRow(Resources2.StringTable.GetString2(348744)) = reader(Resources2.StringTable.GetString2(348748))
                ' Only flagged rows carry a formatted amount and count toward the total. All
                ' other rows show AppState.PlaceholderText in the amount cell.
                If reader(Resources2.StringTable.GetString2(348752)) = True Then
                    NewRow(Resources2.StringTable.GetString2(348756)) = Format(reader(Resources2.StringTable.GetString2(348760)), AppState.AmountFormat)
                    ' Each amount is added after formatting with AppState.AmountFormat and
                    ' converting back to Double. Any rounding the format applies is therefore
                    ' taken per row, before summing.
                    Total += Format(reader(Resources2.StringTable.GetString2(348764)), AppState.AmountFormat)
                    ' A single flagged row from any source switches the total cell from
                    ' PlaceholderText to the numeric total.
                    BillTotalArrow = False
                Else
                    NewRow(Resources2.StringTable.GetString2(348768)) = AppState.PlaceholderText
                End If
                reportData.AmountPaid.Rows.Add(NewRow)
            Loop

            TransactionTable = Resources2.StringTable.GetString2(348772)
            sql = Resources2.StringTable.GetString2(348776) & TransactionTable & Resources2.StringTable.GetString2(348780) & CStr(groupId) & Resources2.StringTable.GetString2(348784) & CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348788)
            If receiptNo <> Resources2.StringTable.GetString2(348792) And receiptNo.Length > 0 Then
                sql &= Resources2.StringTable.GetString2(348796) & receiptNo.Replace("'", "''") & Resources2.StringTable.GetString2(348800)
            End If
            sql &= Resources2.StringTable.GetString2(348804)
            ' The previous reader must be closed before ExecuteReader runs again on the shared
            ' connection.
            reader.Close()
            cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)

            reader = cmd.ExecuteReader
            If reader.HasRows Then
                NextMonthArrow = True
            End If
            Do While reader.Read = True

                NewRow = reportData.AmountPaid.NewRow
                NewRow(Resources2.StringTable.GetString2(348808)) = reader(Resources2.StringTable.GetString2(348812))
                NewRow(Resources2.StringTable.GetString2(348816)) = reader(Resources2.StringTable.GetString2(348820)) & IIf(reader(Resources2.StringTable.GetString2(348824)).ToString = "", "", Resources2.StringTable.GetString2(348828) & reader(Resources2.StringTable.GetString2(348832)) & Resources2.StringTable.GetString2(348836))
                If Val(reader(Resources2.StringTable.GetString2(348840))) > 0 Then
                    MyPayment = Gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(348844)))), CInt(Val(reader(Resources2.StringTable.GetString2(348848)))))
                    NewRow(Resources2.StringTable.GetString2(348852)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                    NewRow(Resources2.StringTable.GetString2(348856)) = MyPayment.AuthenticationCode
                End If
                NewRow(Resources2.StringTable.GetString2(348860)) = reader(Resources2.StringTable.GetString2(348864))
                If reader(Resources2.StringTable.GetString2(348868)) = True Then
                    NewRow(Resources2.StringTable.GetString2(348872)) = Format(reader(Resources2.StringTable.GetString2(348876)), AppState.AmountFormat)
                    Total += Format(reader(Resources2.StringTable.GetString2(348880)), AppState.AmountFormat)
                    BillTotalArrow = False
                Else
                    NewRow(Resources2.StringTable.GetString2(348884)) = AppState.PlaceholderText
                End If
                reportData.AmountPaid.Rows.Add(NewRow)
            Loop

            'New service
            If AppState.NewServiceEnabled = True Then
                TransactionTable = Resources2.StringTable.GetString2(348888)
                sql = Resources2.StringTable.GetString2(348892) & TransactionTable & Resources2.StringTable.GetString2(348896) & CStr(groupId) & Resources2.StringTable.GetString2(348900) & CStr(vypTransType.TransactionPayment) & Resources2.StringTable.GetString2(348904)
                If receiptNo <> Resources2.StringTable.GetString2(348908) And receiptNo.Length > 0 Then
                    sql &= Resources2.StringTable.GetString2(348912) & receiptNo.Replace("'", "''") & Resources2.StringTable.GetString2(348916)
                End If
                sql &= Resources2.StringTable.GetString2(348920)
                reader.Close()
                cmd = New SqlClient.SqlCommand(sql, AppState.DbConnection)

                reader = cmd.ExecuteReader
                If reader.HasRows Then
                    OneMoreMonthArrow = True
                End If
                Do While reader.Read = True

                    NewRow = reportData.AmountPaid.NewRow
                    NewRow(Resources2.StringTable.GetString2(348924)) = reader(Resources2.StringTable.GetString2(348928))
                    NewRow(Resources2.StringTable.GetString2(348932)) = reader(Resources2.StringTable.GetString2(348936)) & IIf(reader(Resources2.StringTable.GetString2(348940)).ToString = "", "", Resources2.StringTable.GetString2(348944) & reader(Resources2.StringTable.GetString2(348948)) & Resources2.StringTable.GetString2(348952))
                    If Val(reader(Resources2.StringTable.GetString2(348956))) > 0 Then
                        MyPayment = Gateway.GetPaymentID(CInt(Val(reader(Resources2.StringTable.GetString2(348960)))), CInt(Val(reader(Resources2.StringTable.GetString2(348964)))))
                        NewRow(Resources2.StringTable.GetString2(348968)) = SalesHelpers.FormatInGroupsOfFour(MyPayment.CardNumber)
                        NewRow(Resources2.StringTable.GetString2(348972)) = MyPayment.AuthenticationCode
                    End If
                    NewRow(Resources2.StringTable.GetString2(348976)) = reader(Resources2.StringTable.GetString2(348980))
                    If reader(Resources2.StringTable.GetString2(348984)) = True Then
                        NewRow(Resources2.StringTable.GetString2(348988)) = Format(reader(Resources2.StringTable.GetString2(348992)), AppState.AmountFormat)
                        Total += Format(reader(Resources2.StringTable.GetString2(348996)), AppState.AmountFormat)
                        BillTotalArrow = False
                    Else
                        NewRow(Resources2.StringTable.GetString2(349000)) = AppState.PlaceholderText
                    End If
                    reportData.AmountPaid.Rows.Add(NewRow)
                Loop
            End If

            ' If no source returned any rows, BillTotalArrow is forced False, so the total shows
            ' Format(0, AmountFormat) rather than the placeholder. If rows came back but none was
            ' flagged, the flag stays True and the placeholder is shown.
            If MonthArrow = False And (NextMonthArrow = False) And (OneMoreMonthArrow = False) Then 'Utilize visibility of one-time arrow as their is no 'display' parameter.
                BillTotalArrow = False                                                                      'just remove it from the report as no transactions are waiting to be posted. 
            End If
            ' True here means no flagged row was summed and the check above left the flag set.
            ' The total cell then shows PlaceholderText instead of a formatted 0.
            If BillTotalArrow Then
                controller.FindTextObject(Resources2.StringTable.GetString2(349004), report).Text = AppState.PlaceholderText
            Else
                ' Total is the Double accumulated from the per-row formatted amounts, formatted
                ' again for display.
                controller.FindTextObject(Resources2.StringTable.GetString2(349008), report).Text = Format(Total, AppState.AmountFormat)
            End If

        Catch ex As SqlClient.SqlException
            ' The SqlException handler reports whichever query text sql held last, which
            ' identifies the source that failed.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(349012), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(349016), ex.Message, "")
        Finally
            NewRow = Nothing
            MyPayment = Nothing

            If reader IsNot Nothing Then
                If reader.IsClosed = False Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Stores the current combo text and reruns the whole Load sequence, which rebuilds the
    ''' dataset, controller and report. comboFilled keeps the combo from being rebound, so the
    ''' selection is kept. LoadReport then reads the combo text again, with the same value.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        receiptNo = cboReciptNo.Text
        ReceiptReportForm3_Load(sender, e)

    End Sub
End Class
