' Builds and shows a Crystal Reports payment report for a date range and an optional user, or
' prints it at once when auto-print is requested. Load configures the viewer and both date
' pickers, rebinds the user combo, and then runs btnShow_Click, which loads the report file,
' writes heading text, and refills the typed dataset before binding it. The fill order matters:
' sFillFeesWtihDiffrentBatchID loads dtUsers first, because SelectProcedure sends eight SQL texts
' through sFillOutstandingGrid, and each detail row built there looks itself up in dtUsers through
' sbsLetterNoteUpdatingGroup. sbsPremiumBreakUp then sums the amount columns into a one-row totals
' table. The ten total fields, odrg, cReport and the remembered combo selection are shared by all
' these steps.
Imports CrystalDecisions.CrystalReports.Engine
Imports PRITALOR
Imports ZALDETIA.Controls
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports Resources2

Public Class PaymentReportForm3
#Region "Fields"
    ''' <summary>
    ''' Prefix for every AppState.HandleError call in this form; each handler appends its own
    ''' string-table entry, so the source of a reported message can be told apart.
    ''' </summary>
    Private strModule As String = StringTable.GetString2(376804)
    ''' <summary>
    ''' Created in Load and refilled by each btnShow_Click. Its tables are reached by name through
    ''' TableCollection, and the Rows.Find calls on them need those tables to carry a primary key.
    ''' It is set to Nothing when the form closes.
    ''' </summary>
    Private odrg As ShiftDataSet
    'To Store Current Report
    Private cReport As CrystalDecisions.CrystalReports.Engine.ReportDocument
    'To Show Report on Form
    Private crvV As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Created in Load. It supplies text-object lookup, footer, dates, page margins and toolbar
    ''' replacement for cReport, so it must exist before btnShow_Click or btnPrint_Click runs.
    ''' </summary>
    Private fedsb As ReportController

    ''' <summary>
    ''' Running totals, one per payment bucket. btnShow_Click zeroes them, and sFillOutstandingGrid
    ''' and sbsFillNegativeAmounts add signed amounts while reading. sbsPremiumBreakUp then zeroes
    ''' them again and recomputes them from the stored row columns before it writes the totals row,
    ''' so the report shows the recomputed values.
    ''' </summary>
    Dim amountCreditCardTotal As Double
    Dim amountDirectDebitTotal As Double
    Dim amountChequeTotal As Double
    Dim amountChequeDeclinedTotal As Double
    Dim amountCashTotal As Double
    Dim amountOtherCategoryTotal As Double
    Dim amountChequeAuthorizedTotal As Double
    Dim amountUntrackedTotal As Double
    Dim amountRefundedTotal As Double
    Dim OtherPaymentTotal As Double

    ''' <summary>
    ''' Last index and value picked in cboUser, kept by cboUser_SelectedIndexChanged so that
    ''' sFillUserGrid can restore the choice after rebinding the combo for new dates; 0 means
    ''' nothing is remembered.
    ''' </summary>
    Private mintSelectedUserIndex As Integer = 0
    Private mintSelectedUser As Integer = 0

    ''' <summary>
    ''' Lookup rows loaded by sFillFeesWtihDiffrentBatchID and filtered through its DefaultView in
    ''' sbsLetterNoteUpdatingGroup. It is Nothing until the first fill, so that fill must come
    ''' before any detail row is built.
    ''' </summary>
    Private dtUsers As DataTable = Nothing

    ''' <summary>
    ''' Set by ShowReport before the dialog opens. When True, btnShow_Click prints one copy and
    ''' closes the form instead of showing the viewer.
    ''' </summary>
    Private mblnAutoPrint As Boolean
#End Region

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Entry point for callers. The argument is typed Object and converted with CType, so a value
    ''' that cannot become a Boolean throws and is reported through HandleError, and the form is not
    ''' opened. ShowDialog is modal, and Load, together with its first btnShow_Click, runs inside
    ''' it, which is why the flag is stored before the call.
    ''' </summary>
    Public Sub ShowReport(Optional ByVal blnAutoPrint As Object = False)
        Try
            mblnAutoPrint = CType(blnAutoPrint, Boolean)
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(376888), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Releases the report when the form closes. The viewer's ReportSource is cleared before the
    ''' document is closed and disposed, so the viewer no longer points at a disposed document.
    ''' cReport can still be Nothing here if Load failed before any report was built.
    ''' </summary>
    Private Sub PaymentReportForm3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        odrg = Nothing
        crvV.ReportSource = Nothing
        If cReport IsNot Nothing Then
            cReport.Close()
            cReport.Dispose()
        End If
        cReport = Nothing
        fedsb = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the form and produces the first report without user action. odrg and fedsb are
    ''' created here, before btnShow_Click runs at the end, and any exception in these steps is
    ''' reported rather than stopping the dialog from showing.
    ''' </summary>
    Private Sub PaymentReportForm3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Reuses the icon of another form in the application.
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            With crvV
                .Dock = System.Windows.Forms.DockStyle.Fill
                .DisplayGroupTree = False
                ' This is only the initial export-button state; btnShow_Click later sets
                ' ShowExportButton to True once a report is attached.
                .ShowExportButton = Not AppSettings.ShowParameters
            End With

            ' The viewer is created by the field initializer rather than by the designer, so it
            ' has to be added to Controls here before it can show anything.
            Me.Controls.Add(crvV)

            ' Both objects must exist before the btnShow_Click call at the end of Load, which
            ' clears and fills these tables and uses the controller.
            odrg = New ShiftDataSet()
            fedsb = New ReportController()

            With Me.dtpTo
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' When DefaultMonth is 1, the picker can go back as far as LastClosedDate.
                ' Otherwise MinDate, MaxDate and Value are all ReferenceDate, so only that one day
                ' can be picked.
                If AppState.DefaultMonth = 1 Then
                    .MinDate = AppState.LastClosedDate
                Else
                    .MinDate = AppState.ReferenceDate
                End If
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' Calls the Validating handler directly to rebind the user list. Passing Nothing for e
            ' works because sFillUserGrid never reads it. At this point dtpFrom still holds its
            ' designer settings, so the user list is bound again once that picker is configured.
            Me.dtpTo_Validating(sender, Nothing)

            With Me.dtpFrom
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                If AppState.DefaultMonth = 1 Then
                    .MinDate = AppState.LastClosedDate
                Else
                    .MinDate = AppState.ReferenceDate
                End If
                .MaxDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            ' Rebinds the user list again, now that both pickers hold their final ranges and
            ' values.
            Me.dtpFrom_Validating(sender, Nothing)

            ' Preselects the configured report code. If this changes the selected index,
            ' cboUser_SelectedIndexChanged records it as the remembered user unless ParameterCheck
            ' is set.
            Me.cboUser.SelectedValue = AppState.reportCode
            ' Builds the report immediately. Load's own sender and e are passed along, and
            ' btnShow_Click does not use them.
            Me.btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(376892), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report from the current dates and user. It checks the range, replaces
    ''' cReport with a freshly loaded file, writes heading and banner text, clears and refills the
    ''' dataset tables, and adds any missing summary rows. It then binds the data and either
    ''' auto-prints or hands the document to the viewer.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim sprpath As String = AppState.LicenseKey & StringTable.GetString2(376896)
        Dim writecallofrows As DataRow
        ' Holds the key of the previous row in the summary pass below. Because it starts at 0, a
        ' first row whose key is 0 is skipped.
        Dim xx As Integer = 0

        ' Totals start at zero for each run; without this, a second click would add onto the
        ' previous run's sums.
        amountChequeTotal = 0
        amountChequeAuthorizedTotal = 0
        amountUntrackedTotal = 0
        amountCreditCardTotal = 0
        amountDirectDebitTotal = 0
        amountChequeDeclinedTotal = 0
        amountCashTotal = 0
        OtherPaymentTotal = 0
        amountOtherCategoryTotal = 0
        amountRefundedTotal = 0
        Try

            ' A From date later than To is rejected with a warning, and focus moves to dtpFrom.
            ' Exit Sub still passes through Finally, so the shared command parameters are cleared.
            If Me.dtpFrom.Value > Me.dtpTo.Value Then
                zaldetiaMsgBox.Show(StringTable.GetString2(376900), AppState.AppTitle, MessageBoxIcon.Warning)
                Me.dtpFrom.Focus()
                Exit Sub
            End If

            ' Any previous document is detached from the viewer before it is closed and disposed,
            ' so each click leaves exactly one open ReportDocument.
            If cReport IsNot Nothing Then
                crvV.ReportSource = Nothing
                cReport.Close()
                cReport.Dispose()
            End If
            ' A new ReportDocument is created on every click; the old one was disposed just above.
            cReport = New ReportDocument

            ' The file must be loaded before the two heading methods run, because they find text
            ' objects inside this document.
            cReport.Load(sprpath)

            ' Headings and banner are written before the data is bound; both read the current
            ' picker values and AppState values.
            sbsHeadingsUpdating()
            sbsReportBannerUpdating()

            ' Replaces the shared AppState.ResultSet with an empty DataSet on each run.
            AppState.ResultSet = New DataSet

            ' Clears two of the dataset's tables so that repeated clicks do not keep rows from the
            ' previous run.
            odrg.TableCollection(StringTable.GetString2(376904)).Rows.Clear()
            odrg.TableCollection(StringTable.GetString2(376908)).Rows.Clear()

            ' Must run before SelectProcedure: it fills dtUsers, which sbsLetterNoteUpdatingGroup
            ' filters for each detail row built during the reads.
            sFillFeesWtihDiffrentBatchID()

            SelectProcedure()

            ' ExcludeLineItems switches which report sections are suppressed. The same flag also
            ' decides, in sbsLetterNoteUpdatingGroup, whether the lookup columns get real values
            ' or 0 and an empty string.
            If AppState.ExcludeLineItems Then
                cReport.ReportDefinition.Sections(StringTable.GetString2(376912)).SectionFormat.EnableSuppress = True
                cReport.ReportDefinition.Sections(StringTable.GetString2(376916)).SectionFormat.EnableSuppress = False
                cReport.ReportDefinition.Sections(StringTable.GetString2(376920)).SectionFormat.EnableSuppress = False
            Else
                cReport.ReportDefinition.Sections(StringTable.GetString2(376924)).SectionFormat.EnableSuppress = True
                cReport.ReportDefinition.Sections(StringTable.GetString2(376928)).SectionFormat.EnableSuppress = True
                cReport.ReportDefinition.Sections(StringTable.GetString2(376932)).SectionFormat.EnableSuppress = False
            End If

            ' Makes sure each key in one table has a summary row. Consecutive rows with the same
            ' key are skipped by comparing with xx, and keys that already have a row are skipped
            ' because Rows.Find returns that row. For keys 5, 5, 7, the first 5 is looked up, the
            ' second 5 is skipped, and 7 is looked up. A row with FillUser text is added only when
            ' Find returns Nothing.
            For ii As Integer = 0 To odrg.TableCollection(StringTable.GetString2(376936)).Rows.Count - 1
                writecallofrows = odrg.TableCollection(StringTable.GetString2(376940)).Rows(ii)
                ' The comparison is late-bound between xx and the column value, so the column must
                ' hold something convertible to Integer.
                If xx = writecallofrows.Item(StringTable.GetString2(376944)) Then
                    Continue For
                Else
                    xx = writecallofrows.Item(StringTable.GetString2(376948))
                    writecallofrows = Nothing
                    writecallofrows = odrg.TableCollection(StringTable.GetString2(376952)).Rows.Find(xx)
                    If writecallofrows Is Nothing Then
                        Dim writecalloffdatarows As DataRow
                        writecalloffdatarows = odrg.TableCollection(StringTable.GetString2(376956)).NewRow
                        writecalloffdatarows.Item(StringTable.GetString2(376960)) = xx
                        writecalloffdatarows.Item(StringTable.GetString2(376964)) = FillUser(xx)
                        odrg.TableCollection(StringTable.GetString2(376968)).Rows.Add(writecalloffdatarows)
                    End If
                End If
            Next

            ' The dataset is bound only once all tables are filled and the totals row exists.
            cReport.SetDataSource(odrg)

            ' Auto-print sends one collated copy over the all-pages range and closes the form.
            ' Return skips the viewer setup, while Finally still runs.
            If mblnAutoPrint Then
                cReport.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Return
            End If

            ' Attaching the document to the viewer renders it. The export button is turned on here
            ' whatever Load set.
            With Me.crvV
                .ReportSource = cReport
                .ShowExportButton = True
                .ShowGroupTreeButton = False
            End With

            ' With ShowParameters set, the controller receives the report's name, the From date as
            ' its date and the document itself, and then replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With fedsb
                    .ReportName = StringTable.GetString2(376972)
                    ' ReportDate is taken from dtpFrom only; the To date is not passed to the
                    ' controller.
                    .ReportDate = DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = cReport
                    .ReplaceToolbarButtons(crvV)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(376976), ex.Message, "")
        Finally
            ' Runs on every exit, including the early date-range return, so the shared
            ' AppState.CurrentCommand does not carry parameters past this method.
            AppState.CurrentCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Both pickers rebuild the user list whenever they validate, because the users offered depend
    ''' on the selected From and To dates.
    ''' </summary>
    Private Sub dtpFrom_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpFrom.Validating
        sFillUserGrid()
    End Sub

    Private Sub dtpTo_Validating(ByVal sender As Object, _
                                 ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpTo.Validating
        sFillUserGrid()
    End Sub

    ''' <summary>
    ''' Runs the eight detail queries in a fixed order. Each SQL text is assembled from string-table
    ''' pieces, and the pieces that add the user filter are included only when cboUser has a
    ''' positive value. That matches the user parameter sFillOutstandingGrid adds under the same
    ''' test. Rows from all eight reads build up in the dataset, and only after the last read does
    ''' sbsPremiumBreakUp total them.
    ''' </summary>
    Private Sub SelectProcedure()
        Dim drMainUser As DataRow
        Dim strProdCode As String = ""
        drMainUser = Nothing
        Try
            strProdCode = StringTable.GetString2(376980)
            ' SelectedValue is compared late-bound. The user pieces are added only for a positive
            ' value, so a value of 0 builds the all-users form of each text.
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(376984)
            End If
            strProdCode += StringTable.GetString2(376988)
            strProdCode += StringTable.GetString2(376992)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(376996)
            End If
            strProdCode += StringTable.GetString2(377000)
            ' sFillOutstandingGrid catches and reports its own errors, so a failing query does not
            ' stop the following queries from running.
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377004)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377008)
            End If
            strProdCode += StringTable.GetString2(377012)
            strProdCode += StringTable.GetString2(377016)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377020)
            End If
            strProdCode += StringTable.GetString2(377024)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377028)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377032)
            End If
            strProdCode += StringTable.GetString2(377036)
            strProdCode += StringTable.GetString2(377040)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377044)
            End If
            strProdCode += StringTable.GetString2(377048)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377052)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377056)
            End If
            strProdCode += StringTable.GetString2(377060)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377064)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377068)
            End If
            strProdCode += StringTable.GetString2(377072)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377076)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377080)
            End If
            strProdCode += StringTable.GetString2(377084)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377088)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377092)
            End If
            strProdCode += StringTable.GetString2(377096)
            sFillOutstandingGrid(strProdCode)

            strProdCode = StringTable.GetString2(377100)
            If Me.cboUser.SelectedValue > 0 Then
                strProdCode += StringTable.GetString2(377104)
            End If
            strProdCode += StringTable.GetString2(377108)
            sFillOutstandingGrid(strProdCode)

            ' Totals are built only after all eight reads, so they include every row those reads
            ' added.
            sbsPremiumBreakUp()

        Catch ex As SqlClient.SqlException
            ' strProdCode holds the text that was being built when the error occurred, and it is
            ' passed along with the error report.
            AppState.HandleError(strModule & StringTable.GetString2(377112), ex.Message, strProdCode)
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(377116), ex.Message, strProdCode)
        Finally
            If drMainUser IsNot Nothing Then
                drMainUser = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cboUser to the users for the current date range. From, To and ReferenceDate are
    ''' passed as formatted strings, and a restricted user gets only their own report code through
    ''' an extra clause. After binding, the previous choice is restored when it still fits the new
    ''' list.
    ''' </summary>
    Private Sub sFillUserGrid()
        Dim dctParameters As Dictionary(Of String, String)
        Try
            dctParameters = New Dictionary(Of String, String)
            Dim strSQL As String = StringTable.GetString2(377120)
            dctParameters.Clear()
            dctParameters.Add(StringTable.GetString2(377124), DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True))
            dctParameters.Add(StringTable.GetString2(377128), DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True))
            dctParameters.Add(StringTable.GetString2(377132), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            ' Not binds tighter than And, so the restriction applies only when IsAdministrator is
            ' False and UserLevel is 0. Administrators and any other UserLevel see the
            ' unrestricted list.
            If Not AppState.IsAdministrator And AppState.UserLevel = 0 Then
                strSQL += StringTable.GetString2(377136)
                dctParameters.Add(StringTable.GetString2(377140), CStr(AppState.reportCode))
            End If

            ' Binding replaces the combo's items, which can reset its selection, so the remembered
            ' choice is applied again below.
            DatabaseModule.BindLookupWithParameters(strSQL, Me.cboUser, dctParameters, False, CBool(IIf(AppState.IsAdministrator Or AppState.UserLevel = 1, True, False)))

            ' If the remembered index is past the end of the new list, for example index 4 when
            ' only 3 items came back, the combo falls back to reportCode and the remembered value
            ' is not applied again.
            If mintSelectedUserIndex >= Me.cboUser.Items.Count Then
                Me.cboUser.SelectedValue = AppState.reportCode
                Exit Sub
            End If
            ' A remembered value of 0 means there was no earlier choice, so the selection made by
            ' binding stays.
            If mintSelectedUser > 0 Then
                Me.cboUser.SelectedValue = mintSelectedUser
            End If

        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(377144), ex.Message, "")
        Finally
            dctParameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs one SQL text and turns each reader row into a detail row. Where needed, it also adds a
    ''' summary row and a negated companion row. Rows are split by whether one column is DBNull.
    ''' Each branch puts the amount into the column chosen for the row, sets other amount columns to
    ''' 0, and adds the amount to the matching running total when its date lies in the range. A row
    ''' is added only if its date is in range and the user matches.
    ''' </summary>
    Private Sub sFillOutstandingGrid(ByVal strProdCode As String)
        Dim dcm As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim drNew As DataRow
        Dim drWriteOff As DataRow
        Dim drSendToUser As DataRow
        Dim drMainUser As DataRow
        Dim objGateway As ZALDETIAPaymentGateway.ASIPG
        ' Holds the key of the previous reader row. It starts empty, so the first row always
        ' checks for a summary row, and later rows repeat the lookup only when the key changes.
        Dim strLastKey As String = ""
        drNew = Nothing
        drWriteOff = Nothing
        drMainUser = Nothing
        drSendToUser = Nothing
        dcm = Nothing
        dtr = Nothing
        Try
            objGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayMode, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            dcm = New SqlClient.SqlCommand()
            With dcm
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strProdCode
                With .Parameters
                    .Clear()
                    ' .Date drops the picker's time part before formatting, so the query receives
                    ' date-only values.
                    .AddWithValue(StringTable.GetString2(377148), DateFormatting.FormatDate(CStr(Me.dtpFrom.Value.Date), False, True, True))
                    .AddWithValue(StringTable.GetString2(377152), DateFormatting.FormatDate(CStr(Me.dtpTo.Value.Date), False, True, True))
                    ' The user parameter is added under the same positive-value test that
                    ' SelectProcedure uses to add the user clause. The two tests must stay in
                    ' step, or the SQL would name a parameter that was never supplied.
                    If Val(Me.cboUser.SelectedValue) > 0 Then
                        .AddWithValue(StringTable.GetString2(377156), Val(Me.cboUser.SelectedValue))
                    End If
                End With
                ' The reader keeps AppState.DbConnection busy until the Finally block closes it.
                dtr = .ExecuteReader()
            End With

            ' With no rows, nothing is added and the running totals are unchanged.
            If dtr.HasRows Then
                While dtr.Read
                    ' Rows whose tested column is DBNull take the single-amount branch, whose
                    ' amount feeds amountUntrackedTotal. All other rows go to the payment-category
                    ' dispatch below.
                    If IsDBNull(dtr(StringTable.GetString2(377160))) Then
                        drNew = odrg.TableCollection(StringTable.GetString2(377164)).NewRow()

                        ' A summary row is looked up only when the key differs from the previous
                        ' row's key, so a run of rows for one key costs one Find.
                        If strLastKey <> dtr(StringTable.GetString2(377168)) Then
                            drMainUser = Nothing
                            drSendToUser = Nothing
                            drSendToUser = odrg.TableCollection(StringTable.GetString2(377172)).Rows.Find(dtr(StringTable.GetString2(377176)))
                            If drSendToUser Is Nothing Then
                                ' A missing summary row is created with the key and the FillUser
                                ' text for that key, so each key gets one summary row.
                                drMainUser = odrg.TableCollection(StringTable.GetString2(377180)).NewRow()
                                drMainUser(StringTable.GetString2(377184)) = dtr(StringTable.GetString2(377188))
                                ' FillUser opens a second reader on AppState.DbConnection while dtr
                                ' is still open. SqlClient allows that only when
                                ' MultipleActiveResultSets is enabled on that connection.
                                drMainUser(StringTable.GetString2(377192)) = FillUser(CInt(dtr(StringTable.GetString2(377196))))
                                odrg.TableCollection(StringTable.GetString2(377200)).Rows.Add(drMainUser)
                            End If
                        End If

                        drNew(StringTable.GetString2(377204)) = dtr(StringTable.GetString2(377208))
                        drNew(StringTable.GetString2(377212)) = dtr(StringTable.GetString2(377216))
                        ' The column read back here was assigned just above, so those assignments
                        ' must stay before this call. The call copies lookup values from dtUsers
                        ' into the same row.
                        sbsLetterNoteUpdatingGroup(drNew, CInt(drNew(StringTable.GetString2(377220))), CInt(dtr(StringTable.GetString2(377224))), CInt(dtr(StringTable.GetString2(377228))))
                        drNew(StringTable.GetString2(377232)) = dtr(StringTable.GetString2(377236))
                        If dtr(StringTable.GetString2(377240)) = StringTable.GetString2(377244) Then
                            ' When the tested column equals a fixed string, a value equal to
                            ' ReferenceDate in the shared date format is replaced with a fixed
                            ' string. Any other value is copied as read.
                            drNew(StringTable.GetString2(377248)) = IIf(dtr(StringTable.GetString2(377252)) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True), StringTable.GetString2(377256), dtr(StringTable.GetString2(377260)))
                        Else
                            drNew(StringTable.GetString2(377264)) = dtr(StringTable.GetString2(377268))
                        End If
                        ' Empty values stay empty rather than being passed to FormatDate.
                        drNew(StringTable.GetString2(377272)) = IIf(dtr(StringTable.GetString2(377276)) = "", "", DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377280))), True, True, False))
                        drNew(StringTable.GetString2(377284)) = IIf(dtr(StringTable.GetString2(377288)) = "", "", DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377292))), True, True, False))
                        drNew(StringTable.GetString2(377296)) = dtr(StringTable.GetString2(377300))
                        drNew(StringTable.GetString2(377304)) = dtr(StringTable.GetString2(377308))
                        ' The time part is formatted with AppState.ShortTimePattern as the format
                        ' pattern.
                        drNew(StringTable.GetString2(377312)) = DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377316))), False, True, True), True, False, True) & StringTable.GetString2(377320) & Format(dtr(StringTable.GetString2(377324)), AppState.ShortTimePattern)

                        ' Only rows whose date lies between From and To add to the total and show
                        ' an amount. Both sides of each comparison go through the same FormatDate
                        ' call, so they are compared in the same form. A zero amount is stored as
                        ' 0 instead of as a formatted string.
                        If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377328))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377332))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                            amountUntrackedTotal = amountUntrackedTotal + dtr(StringTable.GetString2(377336))
                            drNew(StringTable.GetString2(377340)) = IIf(CDbl(dtr(StringTable.GetString2(377344))) = 0, 0, Format(dtr(StringTable.GetString2(377348)), AppState.numberFormat))
                        Else
                            drNew(StringTable.GetString2(377352)) = 0
                        End If
                        ' The remaining amount columns are set to 0 because sbsPremiumBreakUp adds
                        ' each of them for every row, and an unset DBNull column cannot be added
                        ' to a Double.
                        drNew(StringTable.GetString2(377356)) = 0
                        drNew(StringTable.GetString2(377360)) = 0
                        drNew(StringTable.GetString2(377364)) = 0
                        drNew(StringTable.GetString2(377368)) = 0
                        drNew(StringTable.GetString2(377372)) = 0
                        drNew(StringTable.GetString2(377376)) = 0
                        drNew(StringTable.GetString2(377380)) = 0
                        drNew(StringTable.GetString2(377384)) = 0
                        drNew(StringTable.GetString2(377388)) = 0
                        ' strLastKey is updated here, and again below when the date is in range,
                        ' so the next row compares against this key.
                        strLastKey = CStr(dtr(StringTable.GetString2(377392)))
                    Else
                        drNew = odrg.TableCollection(StringTable.GetString2(377396)).NewRow()

                        If strLastKey <> dtr(StringTable.GetString2(377400)) Then
                            drMainUser = Nothing
                            drSendToUser = Nothing
                            ' When the flag column is True and the row's date span overlaps From
                            ' through To, the summary row is looked up by one key column;
                            ' otherwise it is looked up by another.
                            If dtr(StringTable.GetString2(377404)) = True And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377408))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377412))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) Then
                                drSendToUser = odrg.TableCollection(StringTable.GetString2(377416)).Rows.Find(dtr(StringTable.GetString2(377420)))
                            Else
                                drSendToUser = odrg.TableCollection(StringTable.GetString2(377424)).Rows.Find(dtr(StringTable.GetString2(377428)))
                            End If
                            If drSendToUser Is Nothing Then
                                drMainUser = odrg.TableCollection(StringTable.GetString2(377432)).NewRow()
                                ' The same test picks which key is stored in the new summary row.
                                ' FillUser is then called with that stored key, so the summary
                                ' text and the key always agree.
                                If dtr(StringTable.GetString2(377436)) = True And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377440))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377444))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) Then
                                    drMainUser(StringTable.GetString2(377448)) = dtr(StringTable.GetString2(377452))
                                Else
                                    drMainUser(StringTable.GetString2(377456)) = dtr(StringTable.GetString2(377460))
                                End If
                                drMainUser(StringTable.GetString2(377464)) = FillUser(CInt(drMainUser(StringTable.GetString2(377468))))
                                odrg.TableCollection(StringTable.GetString2(377472)).Rows.Add(drMainUser)
                            End If
                        End If

                        drNew(StringTable.GetString2(377476)) = dtr(StringTable.GetString2(377480))
                        drNew(StringTable.GetString2(377484)) = dtr(StringTable.GetString2(377488))
                        sbsLetterNoteUpdatingGroup(drNew, CInt(drNew(StringTable.GetString2(377492))), CInt(dtr(StringTable.GetString2(377496))), CInt(dtr(StringTable.GetString2(377500))))
                        drNew(StringTable.GetString2(377504)) = dtr(StringTable.GetString2(377508))
                        If dtr(StringTable.GetString2(377512)) = StringTable.GetString2(377516) Then
                            drNew(StringTable.GetString2(377520)) = IIf(dtr(StringTable.GetString2(377524)) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True), StringTable.GetString2(377528), dtr(StringTable.GetString2(377532)))
                        Else
                            drNew(StringTable.GetString2(377536)) = dtr(StringTable.GetString2(377540))
                        End If
                        drNew(StringTable.GetString2(377544)) = IIf(dtr(StringTable.GetString2(377548)) = "", "", DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377552))), True, True, False))
                        drNew(StringTable.GetString2(377556)) = IIf(dtr(StringTable.GetString2(377560)) = "", "", DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377564))), True, True, False))
                        drNew(StringTable.GetString2(377568)) = dtr(StringTable.GetString2(377572))
                        drNew(StringTable.GetString2(377576)) = dtr(StringTable.GetString2(377580))
                        drNew(StringTable.GetString2(377584)) = DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377588))), False, True, True), True, False, True) & StringTable.GetString2(377592) & Format(dtr(StringTable.GetString2(377596)), AppState.ShortTimePattern)
                        drNew(StringTable.GetString2(377600)) = 0

                        ' Each row's amount goes into one column chosen by payment category.
                        ' Credit card and direct debit come first, then Cash and Others, then
                        ' Cheque split by status 0, 1 or 2. Any other category is split by whether
                        ' its type is 3. The other amount columns are set to 0, and the matching
                        ' running total grows only when the row's date is in range.
                        If dtr(StringTable.GetString2(377604)) = gEnumPaymentCategorys.CreditCard Or dtr(StringTable.GetString2(377608)) = gEnumPaymentCategorys.DirectDebit Then
                            If dtr(StringTable.GetString2(377612)) = gEnumPaymentCategorys.CreditCard Then
                                If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377616))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377620))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                    ' Credit-card rows outside the range keep 0 in their amount
                                    ' column, and they add nothing to the total.
                                    amountCreditCardTotal = amountCreditCardTotal + dtr(StringTable.GetString2(377624))
                                    drNew(StringTable.GetString2(377628)) = IIf(CDbl(dtr(StringTable.GetString2(377632))) = 0, 0, Format(dtr(StringTable.GetString2(377636)), AppState.numberFormat))
                                Else
                                    drNew(StringTable.GetString2(377640)) = 0
                                End If
                                drNew(StringTable.GetString2(377644)) = 0
                            Else
                                If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377648))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377652))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                    amountDirectDebitTotal = amountDirectDebitTotal + dtr(StringTable.GetString2(377656))
                                    drNew(StringTable.GetString2(377660)) = IIf(CDbl(dtr(StringTable.GetString2(377664))) = 0, 0, Format(dtr(StringTable.GetString2(377668)), AppState.numberFormat))
                                Else
                                    drNew(StringTable.GetString2(377672)) = 0
                                End If
                                drNew(StringTable.GetString2(377676)) = 0
                            End If
                            drNew(StringTable.GetString2(377680)) = 0
                            drNew(StringTable.GetString2(377684)) = 0
                            drNew(StringTable.GetString2(377688)) = 0
                            drNew(StringTable.GetString2(377692)) = 0
                            drNew(StringTable.GetString2(377696)) = 0
                            drNew(StringTable.GetString2(377700)) = 0
                            drNew(StringTable.GetString2(377704)) = 0
                        Else
                            drNew(StringTable.GetString2(377708)) = 0
                            drNew(StringTable.GetString2(377712)) = 0
                            ' In the Cash, Others, Cheque and remaining branches, the formatted
                            ' amount is stored whatever the date; only the running total depends
                            ' on the range.
                            If dtr(StringTable.GetString2(377716)) = gEnumPaymentCategorys.Cash Then
                                drNew(StringTable.GetString2(377720)) = IIf(CDbl(dtr(StringTable.GetString2(377724))) = 0, 0, Format(dtr(StringTable.GetString2(377728)), AppState.numberFormat))
                                If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377732))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377736))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                    amountCashTotal = amountCashTotal + dtr(StringTable.GetString2(377740))
                                End If
                                drNew(StringTable.GetString2(377744)) = 0
                                drNew(StringTable.GetString2(377748)) = 0
                                drNew(StringTable.GetString2(377752)) = 0
                                drNew(StringTable.GetString2(377756)) = 0
                                drNew(StringTable.GetString2(377760)) = 0
                                drNew(StringTable.GetString2(377764)) = 0
                            ElseIf dtr(StringTable.GetString2(377768)) = gEnumPaymentCategorys.Others Then
                                drNew(StringTable.GetString2(377772)) = IIf(CDbl(dtr(StringTable.GetString2(377776))) = 0, 0, Format(dtr(StringTable.GetString2(377780)), AppState.numberFormat))
                                If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377784))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377788))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                    amountOtherCategoryTotal = amountOtherCategoryTotal + dtr(StringTable.GetString2(377792))
                                End If
                                drNew(StringTable.GetString2(377796)) = 0
                                drNew(StringTable.GetString2(377800)) = 0
                                drNew(StringTable.GetString2(377804)) = 0
                                drNew(StringTable.GetString2(377808)) = 0
                                drNew(StringTable.GetString2(377812)) = 0
                                drNew(StringTable.GetString2(377816)) = 0
                            ElseIf dtr(StringTable.GetString2(377820)) = gEnumPaymentCategorys.Cheque Then
                                drNew(StringTable.GetString2(377824)) = 0
                                drNew(StringTable.GetString2(377828)) = 0
                                drNew(StringTable.GetString2(377832)) = 0
                                drNew(StringTable.GetString2(377836)) = 0
                                ' Cheque statuses 0, 1 and 2 feed amountChequeTotal,
                                ' amountChequeAuthorizedTotal and amountChequeDeclinedTotal
                                ' respectively.
                                If dtr(StringTable.GetString2(377840)) = 0 Then
                                    drNew(StringTable.GetString2(377844)) = IIf(CDbl(dtr(StringTable.GetString2(377848))) = 0, 0, Format(dtr(StringTable.GetString2(377852)), AppState.numberFormat))
                                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377856))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377860))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                        amountChequeTotal = amountChequeTotal + dtr(StringTable.GetString2(377864))
                                    End If
                                    drNew(StringTable.GetString2(377868)) = 0
                                    drNew(StringTable.GetString2(377872)) = 0
                                ElseIf dtr(StringTable.GetString2(377876)) = 1 Then
                                    drNew(StringTable.GetString2(377880)) = IIf(CDbl(dtr(StringTable.GetString2(377884))) = 0, 0, Format(dtr(StringTable.GetString2(377888)), AppState.numberFormat))
                                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377892))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377896))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                        amountChequeAuthorizedTotal = amountChequeAuthorizedTotal + dtr(StringTable.GetString2(377900))
                                    End If
                                    drNew(StringTable.GetString2(377904)) = 0
                                    drNew(StringTable.GetString2(377908)) = 0
                                ElseIf dtr(StringTable.GetString2(377912)) = 2 Then
                                    drNew(StringTable.GetString2(377916)) = IIf(CDbl(dtr(StringTable.GetString2(377920))) = 0, 0, Format(dtr(StringTable.GetString2(377924)), AppState.numberFormat))
                                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377928))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377932))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                        amountChequeDeclinedTotal = amountChequeDeclinedTotal + dtr(StringTable.GetString2(377936))
                                    End If
                                    drNew(StringTable.GetString2(377940)) = 0
                                    drNew(StringTable.GetString2(377944)) = 0
                                End If
                            Else
                                ' Type 3 feeds amountRefundedTotal; any other type feeds
                                ' OtherPaymentTotal.
                                If dtr(StringTable.GetString2(377948)) = 3 Then
                                    drNew(StringTable.GetString2(377952)) = IIf(CDbl(dtr(StringTable.GetString2(377956))) = 0, 0, Format(dtr(StringTable.GetString2(377960)), AppState.numberFormat))
                                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377964))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377968))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                        amountRefundedTotal = amountRefundedTotal + dtr(StringTable.GetString2(377972))
                                    End If
                                    drNew(StringTable.GetString2(377976)) = 0
                                Else
                                    drNew(StringTable.GetString2(377980)) = IIf(CDbl(dtr(StringTable.GetString2(377984))) = 0, 0, Format(dtr(StringTable.GetString2(377988)), AppState.numberFormat))
                                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377992))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(377996))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                                        OtherPaymentTotal = OtherPaymentTotal + dtr(StringTable.GetString2(378000))
                                    End If
                                    drNew(StringTable.GetString2(378004)) = 0
                                End If
                                drNew(StringTable.GetString2(378008)) = 0
                                drNew(StringTable.GetString2(378012)) = 0
                                drNew(StringTable.GetString2(378016)) = 0
                                drNew(StringTable.GetString2(378020)) = 0
                                drNew(StringTable.GetString2(378024)) = 0
                                drNew(StringTable.GetString2(378028)) = 0
                                drNew(StringTable.GetString2(378032)) = 0
                            End If
                        End If
                    End If

                    ' The detail row joins its table only when its date is in range and the
                    ' combo's value equals the row's user or is 0. Out-of-range rows were still
                    ' built and their lookups done, but they are dropped here.
                    If DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378036))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378040))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True) Then
                        If Me.cboUser.SelectedValue = dtr(StringTable.GetString2(378044)) Or Me.cboUser.SelectedValue = 0 Then
                            odrg.TableCollection(StringTable.GetString2(378048)).Rows.Add(drNew)
                        End If
                        strLastKey = CStr(dtr(StringTable.GetString2(378052)))
                    End If

                    ' A negated companion row is built when the flag column is True, the date is
                    ' in range and the user matches. This test checks SelectedIndex 0, whereas the
                    ' test above checks SelectedValue 0. AndAlso stops evaluation when the flag is
                    ' not True.
                    If dtr(StringTable.GetString2(378056)) = True AndAlso ((Me.cboUser.SelectedValue = dtr(StringTable.GetString2(378060)) Or Me.cboUser.SelectedIndex = 0) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378064))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378068))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True))) Then
                        drWriteOff = odrg.TableCollection(StringTable.GetString2(378072)).NewRow()
                        ' A scalar query, built by joining string pieces around the reader value,
                        ' supplies the companion row's key. strLastKey is reused to hold that key,
                        ' so the next row's key comparison sees this value.
                        strLastKey = DatabaseModule.QueryString(CStr(StringTable.GetString2(378076) & dtr(StringTable.GetString2(378080)) & StringTable.GetString2(378084)))
                        drWriteOff(StringTable.GetString2(378088)) = strLastKey
                        drWriteOff(StringTable.GetString2(378092)) = dtr(StringTable.GetString2(378096))
                        sbsLetterNoteUpdatingGroup(drWriteOff, CInt(drWriteOff(StringTable.GetString2(378100))), CInt(dtr(StringTable.GetString2(378104))), CInt(dtr(StringTable.GetString2(378108))))
                        ' These columns are copied from drNew, so the companion row repeats the
                        ' detail row's text even when drNew itself was not added.
                        drWriteOff(StringTable.GetString2(378112)) = drNew(StringTable.GetString2(378116))
                        drWriteOff(StringTable.GetString2(378120)) = drNew(StringTable.GetString2(378124))
                        drWriteOff(StringTable.GetString2(378128)) = drNew(StringTable.GetString2(378132))
                        drWriteOff(StringTable.GetString2(378136)) = drNew(StringTable.GetString2(378140))
                        drWriteOff(StringTable.GetString2(378144)) = drNew(StringTable.GetString2(378148))
                        drWriteOff(StringTable.GetString2(378152)) = drNew(StringTable.GetString2(378156))
                        ' Rebuilt from the reader rather than copied from drNew, using the same
                        ' nested FormatDate call and ShortTimePattern format as the detail row.
                        drWriteOff(StringTable.GetString2(378160)) = DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378164))), False, True, True), True, False, True) & StringTable.GetString2(378168) & Format(dtr(StringTable.GetString2(378172)), AppState.ShortTimePattern)
                        drWriteOff(StringTable.GetString2(378176)) = drNew(StringTable.GetString2(378180))
                        ' Fills the companion row's amount columns with negated amounts and lowers
                        ' the matching running totals.
                        sbsFillNegativeAmounts(drWriteOff, dtr)
                        odrg.TableCollection(StringTable.GetString2(378184)).Rows.Add(drWriteOff)
                    End If
                End While
            End If

        Catch ex As SqlClient.SqlException
            ' SQL errors include the query text in the report; other errors do not.
            AppState.HandleError(strModule & StringTable.GetString2(378188), ex.Message, strProdCode)
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378192), ex.Message, "")
        Finally
            If drNew IsNot Nothing Then
                drNew = Nothing
            End If
            If drWriteOff IsNot Nothing Then
                drWriteOff = Nothing
            End If
            If drMainUser IsNot Nothing Then
                drMainUser = Nothing
            End If
            If drSendToUser IsNot Nothing Then
                drSendToUser = Nothing
            End If
            ' Closing the reader frees the connection for the next query on it, including the next
            ' sFillOutstandingGrid call.
            If Not IsNothing(dtr) Then
                If Not dtr.IsClosed Then dtr.Close()
                dtr = Nothing
            End If
            If Not IsNothing(dcm) Then
                dcm.Parameters.Clear()
                dcm = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the category dispatch in sFillOutstandingGrid, with each amount multiplied by -1.
    ''' For example, a credit-card amount of 25 is shown as Format(-25, numberFormat) and lowers
    ''' amountCreditCardTotal by 25. Credit-card and direct-debit amounts are subtracted from their
    ''' totals without any check. Every other branch subtracts only when the flag column is True,
    ''' two compared columns differ, and the date is in range.
    ''' </summary>
    Private Sub sbsFillNegativeAmounts(ByRef drRow As DataRow, ByVal dtr As SqlClient.SqlDataReader)
        Try
            If dtr(StringTable.GetString2(378196)) = gEnumPaymentCategorys.CreditCard Or dtr(StringTable.GetString2(378200)) = gEnumPaymentCategorys.DirectDebit Then
                If dtr(StringTable.GetString2(378204)) = gEnumPaymentCategorys.CreditCard Then
                    drRow(StringTable.GetString2(378208)) = IIf(CDbl(dtr(StringTable.GetString2(378212))) = 0, 0, Format(dtr(StringTable.GetString2(378216)) * -1, AppState.numberFormat))
                    amountCreditCardTotal = amountCreditCardTotal + dtr(StringTable.GetString2(378220)) * -1
                    drRow(StringTable.GetString2(378224)) = 0
                Else
                    drRow(StringTable.GetString2(378228)) = IIf(CDbl(dtr(StringTable.GetString2(378232))) = 0, 0, Format(dtr(StringTable.GetString2(378236)) * -1, AppState.numberFormat))
                    amountDirectDebitTotal = amountDirectDebitTotal + dtr(StringTable.GetString2(378240)) * -1
                    drRow(StringTable.GetString2(378244)) = 0
                End If
                drRow(StringTable.GetString2(378248)) = 0
                drRow(StringTable.GetString2(378252)) = 0
                drRow(StringTable.GetString2(378256)) = 0
                drRow(StringTable.GetString2(378260)) = 0
                drRow(StringTable.GetString2(378264)) = 0
                drRow(StringTable.GetString2(378268)) = 0
                drRow(StringTable.GetString2(378272)) = 0
                ' Exit Sub skips the zeroing below, which the other categories share.
                Exit Sub
            End If

            drRow(StringTable.GetString2(378276)) = 0
            drRow(StringTable.GetString2(378280)) = 0
            If dtr(StringTable.GetString2(378284)) = gEnumPaymentCategorys.Cash Then
                drRow(StringTable.GetString2(378288)) = IIf(CDbl(dtr(StringTable.GetString2(378292))) = 0, 0, Format(dtr(StringTable.GetString2(378296)) * -1, AppState.numberFormat))
                ' The flag must be True, the two compared columns must differ and the date must be
                ' in range before the cash total is lowered; the negative amount shown is written
                ' either way.
                If dtr(StringTable.GetString2(378300)) = True And dtr(StringTable.GetString2(378304)) <> dtr(StringTable.GetString2(378308)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378312))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378316))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                    amountCashTotal = amountCashTotal + dtr(StringTable.GetString2(378320)) * -1
                End If
                drRow(StringTable.GetString2(378324)) = 0
                drRow(StringTable.GetString2(378328)) = 0
                drRow(StringTable.GetString2(378332)) = 0
                drRow(StringTable.GetString2(378336)) = 0
                drRow(StringTable.GetString2(378340)) = 0
                drRow(StringTable.GetString2(378344)) = 0
            ElseIf dtr(StringTable.GetString2(378348)) = gEnumPaymentCategorys.Others Then
                drRow(StringTable.GetString2(378352)) = IIf(CDbl(dtr(StringTable.GetString2(378356))) = 0, 0, Format(dtr(StringTable.GetString2(378360)) * -1, AppState.numberFormat))
                If dtr(StringTable.GetString2(378364)) = True And dtr(StringTable.GetString2(378368)) <> dtr(StringTable.GetString2(378372)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378376))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378380))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                    amountOtherCategoryTotal = amountOtherCategoryTotal + dtr(StringTable.GetString2(378384)) * -1
                End If
                drRow(StringTable.GetString2(378388)) = 0
                drRow(StringTable.GetString2(378392)) = 0
                drRow(StringTable.GetString2(378396)) = 0
                drRow(StringTable.GetString2(378400)) = 0
                drRow(StringTable.GetString2(378404)) = 0
                drRow(StringTable.GetString2(378408)) = 0
            ElseIf dtr(StringTable.GetString2(378412)) = gEnumPaymentCategorys.Cheque Then
                drRow(StringTable.GetString2(378416)) = 0
                drRow(StringTable.GetString2(378420)) = 0
                drRow(StringTable.GetString2(378424)) = 0
                drRow(StringTable.GetString2(378428)) = 0
                If dtr(StringTable.GetString2(378432)) = 0 Then
                    drRow(StringTable.GetString2(378436)) = IIf(CDbl(dtr(StringTable.GetString2(378440))) = 0, 0, Format(dtr(StringTable.GetString2(378444)) * -1, AppState.numberFormat))
                    If dtr(StringTable.GetString2(378448)) = True And dtr(StringTable.GetString2(378452)) <> dtr(StringTable.GetString2(378456)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378460))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378464))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                        amountChequeTotal = amountChequeTotal + dtr(StringTable.GetString2(378468)) * -1
                    End If
                    drRow(StringTable.GetString2(378472)) = 0
                    drRow(StringTable.GetString2(378476)) = 0
                ElseIf dtr(StringTable.GetString2(378480)) = gEnumAuthorizeStatus.Authorized Then
                    drRow(StringTable.GetString2(378484)) = IIf(CDbl(dtr(StringTable.GetString2(378488))) = 0, 0, Format(dtr(StringTable.GetString2(378492)) * -1, AppState.numberFormat))
                    If dtr(StringTable.GetString2(378496)) = True And dtr(StringTable.GetString2(378500)) <> dtr(StringTable.GetString2(378504)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378508))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378512))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                        amountChequeAuthorizedTotal = amountChequeAuthorizedTotal + dtr(StringTable.GetString2(378516)) * -1
                    End If
                    drRow(StringTable.GetString2(378520)) = 0
                    drRow(StringTable.GetString2(378524)) = 0
                ElseIf dtr(StringTable.GetString2(378528)) = gEnumAuthorizeStatus.Declined Then
                    drRow(StringTable.GetString2(378532)) = IIf(CDbl(dtr(StringTable.GetString2(378536))) = 0, 0, Format(dtr(StringTable.GetString2(378540)) * -1, AppState.numberFormat))
                    If dtr(StringTable.GetString2(378544)) = True And dtr(StringTable.GetString2(378548)) <> dtr(StringTable.GetString2(378552)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378556))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378560))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                        amountChequeDeclinedTotal = amountChequeDeclinedTotal + dtr(StringTable.GetString2(378564)) * -1
                    End If
                    drRow(StringTable.GetString2(378568)) = 0
                    drRow(StringTable.GetString2(378572)) = 0
                End If
            ElseIf dtr(StringTable.GetString2(378576)) = -1 Then
                If dtr(StringTable.GetString2(378580)) = True And dtr(StringTable.GetString2(378584)) <> dtr(StringTable.GetString2(378588)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378592))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378596))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                    amountUntrackedTotal = amountUntrackedTotal + dtr(StringTable.GetString2(378600)) * -1
                    drRow(StringTable.GetString2(378604)) = IIf(CDbl(dtr(StringTable.GetString2(378608))) = 0, 0, Format(dtr(StringTable.GetString2(378612)) * -1, AppState.numberFormat))
                End If
                drRow(StringTable.GetString2(378616)) = 0
                drRow(StringTable.GetString2(378620)) = 0
                drRow(StringTable.GetString2(378624)) = 0
                drRow(StringTable.GetString2(378628)) = 0
                drRow(StringTable.GetString2(378632)) = 0
                drRow(StringTable.GetString2(378636)) = 0
                drRow(StringTable.GetString2(378640)) = 0
            Else
                ' gEnumPaymentType.Refund selects amountRefundedTotal; any other type goes to
                ' OtherPaymentTotal.
                If dtr(StringTable.GetString2(378644)) = gEnumPaymentType.Refund Then
                    drRow(StringTable.GetString2(378648)) = IIf(CDbl(dtr(StringTable.GetString2(378652))) = 0, 0, Format(dtr(StringTable.GetString2(378656)) * -1, AppState.numberFormat))
                    If dtr(StringTable.GetString2(378660)) = True And dtr(StringTable.GetString2(378664)) <> dtr(StringTable.GetString2(378668)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378672))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378676))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                        amountRefundedTotal = amountRefundedTotal + dtr(StringTable.GetString2(378680)) * -1
                    End If
                    drRow(StringTable.GetString2(378684)) = 0
                Else
                    drRow(StringTable.GetString2(378688)) = IIf(CDbl(dtr(StringTable.GetString2(378692))) = 0, 0, Format(dtr(StringTable.GetString2(378696)) * -1, AppState.numberFormat))
                    If dtr(StringTable.GetString2(378700)) = True And dtr(StringTable.GetString2(378704)) <> dtr(StringTable.GetString2(378708)) And (DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378712))), False, True, True) >= DateFormatting.FormatDate(CStr(Me.dtpFrom.Value), False, True, True) And DateFormatting.FormatDate(CStr(dtr(StringTable.GetString2(378716))), False, True, True) <= DateFormatting.FormatDate(CStr(Me.dtpTo.Value), False, True, True)) Then
                        OtherPaymentTotal = OtherPaymentTotal + dtr(StringTable.GetString2(378720)) * -1
                    End If
                    drRow(StringTable.GetString2(378724)) = 0
                End If
                drRow(StringTable.GetString2(378728)) = 0
                drRow(StringTable.GetString2(378732)) = 0
                drRow(StringTable.GetString2(378736)) = 0
                drRow(StringTable.GetString2(378740)) = 0
                drRow(StringTable.GetString2(378744)) = 0
                drRow(StringTable.GetString2(378748)) = 0
                drRow(StringTable.GetString2(378752)) = 0
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378756), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a text listing one column's values over all rows the query returns for the user and
    ''' the date range, prefixed with a count. For rows A, B and C, it returns the first fixed
    ''' piece, then 3, then the second fixed piece, then A, separator, B, separator, C. Later values
    ''' are trimmed but the first is not. No rows, or any error (after it is reported), gives an
    ''' empty string.
    ''' </summary>
    Private Function FillUser(ByVal intUserID As Integer) As String
        Dim dcm As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim intCount As Integer
        Dim strSQL As String = ""
        Dim strUserNames As String = ""
        intCount = 0
        dcm = Nothing
        dtr = Nothing
        Try
            strSQL = StringTable.GetString2(378760)
            dcm = New SqlClient.SqlCommand
            With dcm
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(378764), DateFormatting.FormatDate(CStr(Me.dtpFrom.Value.Date), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(378768), DateFormatting.FormatDate(CStr(Me.dtpTo.Value.Date), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(378772), intUserID)
                dtr = .ExecuteReader()
                If dtr.HasRows Then
                    While dtr.Read
                        If strUserNames.Length > 0 Then
                            strUserNames = strUserNames & StringTable.GetString2(378776) & dtr(StringTable.GetString2(378780)).ToString().Trim()
                        Else
                            strUserNames = CStr(dtr(StringTable.GetString2(378784)))
                        End If
                        intCount += 1
                    End While
                    ' The count is the number of rows read. For a single row, the result is the
                    ' prefix, 1, the middle piece and that row's untrimmed value.
                    strUserNames = StringTable.GetString2(378788) & CStr(intCount) & StringTable.GetString2(378792) & strUserNames
                End If
            End With
            ' Return inside Try still passes through Finally, so the reader is closed before the
            ' caller continues.
            Return strUserNames
        Catch ex As SqlClient.SqlException
            AppState.HandleError(strModule & StringTable.GetString2(378796), ex.Message, strSQL)
            Return ""
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378800), ex.Message, "")
            Return ""
        Finally
            If dtr IsNot Nothing Then
                If Not dtr.IsClosed Then dtr.Close()
                dtr = Nothing
            End If
            If dcm IsNot Nothing Then
                dcm.Parameters.Clear()
                dcm = Nothing
            End If
        End Try
    End Function

    'Code For Printing
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim pd As PrintDialog
        Try
            ' Margins are applied to the document on every print attempt, before the dialog opens,
            ' so they are set even when printing is cancelled.
            fedsb.SetPageMargins(cReport, 2, 300, 400, 300, 350)
            pd = New PrintDialog()
            With pd
                .AllowCurrentPage = True
                .AllowPrintToFile = True
                .AllowSelection = False
                .AllowSomePages = True
            End With
            ' Only an OK result prints; cancelling leaves the report unchanged apart from the
            ' margins.
            If pd.ShowDialog = DialogResult.OK Then
                cReport.PrintOptions.PrinterName = pd.PrinterSettings.PrinterName
                ' Copies, collation and the page range reach PrintToPrinter; the current page is
                ' the viewer's. When no range is chosen, both pages stay 0, which means all pages.
                Dim fromPage As Integer = pd.PrinterSettings.FromPage
                Dim toPage As Integer = pd.PrinterSettings.ToPage
                If pd.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.CurrentPage Then
                    fromPage = crvV.GetCurrentPageNumber()
                    toPage = fromPage
                End If
                cReport.PrintToPrinter(CInt(pd.PrinterSettings.Copies), pd.PrinterSettings.Collate, fromPage, toPage)
            End If
        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 is passed over without a message; other Win32
            ' errors are reported like any other exception.
            If ex.NativeErrorCode <> 1223 Then AppState.HandleError(strModule & StringTable.GetString2(378804), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378808), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes four heading text objects from AppState into the loaded document, so cReport must
    ''' already be loaded. All four share one Try, so a failure on one skips those after it.
    ''' </summary>
    Private Sub sbsHeadingsUpdating()
        Try
            fedsb.FindTextObject(StringTable.GetString2(378812), cReport).Text = AppState.headerText1
            fedsb.FindTextObject(StringTable.GetString2(378816), cReport).Text = AppState.CurrentUser
            fedsb.FindTextObject(StringTable.GetString2(378820), cReport).Text = AppState.ContactInfo
            fedsb.FindTextObject(StringTable.GetString2(378824), cReport).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378828), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the banner text, the From and To values, the footer and the date fields into the
    ''' loaded document. The picker values are Dates assigned to Text, so they are converted to
    ''' strings in the current culture's format.
    ''' </summary>
    Private Sub sbsReportBannerUpdating()
        Try
            fedsb.FindTextObject(StringTable.GetString2(378832), cReport).Text = AppState.AppName
            fedsb.FindTextObject(StringTable.GetString2(378836), cReport).Text = AppState.MessageTokenOne & StringTable.GetString2(378840)
            fedsb.FindTextObject(StringTable.GetString2(378844), cReport).Text = AppState.DisabledMessage
            fedsb.FindTextObject(StringTable.GetString2(378848), cReport).Text = Me.dtpFrom.Value
            fedsb.FindTextObject(StringTable.GetString2(378852), cReport).Text = Me.dtpTo.Value
            fedsb.FindTextObject(StringTable.GetString2(378856), cReport).Text = AppState.AppName & StringTable.GetString2(378860)
            fedsb.SetReportFooter(cReport, StringTable.GetString2(378864))
            fedsb.SetReportDates(cReport, StringTable.GetString2(378868), StringTable.GetString2(378872))
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378876), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the user's pick for sFillUserGrid. While AppState.ParameterCheck is set, changes
    ''' are ignored and the remembered values stay as they were. CInt turns a Nothing value into 0,
    ''' which sFillUserGrid treats as no choice.
    ''' </summary>
    Private Sub cboUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUser.SelectedIndexChanged
        If AppState.ParameterCheck Then Exit Sub
        Try
            mintSelectedUserIndex = Me.cboUser.SelectedIndex
            mintSelectedUser = CInt(Me.cboUser.SelectedValue)
        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lookup rows for the date range into dtUsers, limited to one user when cboUser has
    ''' a positive value. On failure, the full exception text and the SQL are reported.
    ''' </summary>
    Private Sub sFillFeesWtihDiffrentBatchID()
        Dim dctParameters As Dictionary(Of String, String)
        Dim strProdCode As String = ""
        dctParameters = Nothing
        Try
            strProdCode = StringTable.GetString2(378884)
            ' The user clause and the user parameter are both added under the same Val test, so
            ' the SQL and its parameters match.
            If Val(Me.cboUser.SelectedValue) > 0 Then
                strProdCode += StringTable.GetString2(378888)
            End If

            dctParameters = New Dictionary(Of String, String)
            With dctParameters
                .Clear()
                .Add(StringTable.GetString2(378892), DateFormatting.FormatDate(CStr(Me.dtpFrom.Value.Date), False, True, True))
                .Add(StringTable.GetString2(378896), DateFormatting.FormatDate(CStr(Me.dtpTo.Value.Date), False, True, True))
                If Val(Me.cboUser.SelectedValue) > 0 Then
                    .Add(StringTable.GetString2(378900), CStr(Val(Me.cboUser.SelectedValue)))
                End If
            End With

            ' A new DataTable is created on each run that reaches this point, so rows and view
            ' filters from the previous run do not carry over.
            dtUsers = New DataTable
            dtUsers.Rows.Clear()
            DatabaseModule.FillDataTable(dtUsers, strProdCode, dctParameters, "")

        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378904), ex.ToString(), strProdCode)
        Finally
            dctParameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies lookup values from dtUsers into rrSS. The DefaultView is filtered on InsNo,
    ''' intPaymentTracking and intTypeOfPayment, each spliced as a number between fixed pieces; for
    ''' 12, 1 and 2, the filter contains 12, 1 and 2 in that order. With ExcludeLineItems off or no
    ''' match, the two target columns get 0 and an empty string.
    ''' </summary>
    Private Sub sbsLetterNoteUpdatingGroup(ByRef rrSS As DataRow, ByVal InsNo As Integer, ByVal intPaymentTracking As Integer, ByVal intTypeOfPayment As Integer)
        Dim drvw As DataView = Nothing
        Try
            drvw = dtUsers.DefaultView
            drvw.RowFilter = StringTable.GetString2(378908) & CStr(InsNo) & StringTable.GetString2(378912) & CStr(intPaymentTracking) & StringTable.GetString2(378916) & CStr(intTypeOfPayment) & StringTable.GetString2(378920)

            If Not AppState.ExcludeLineItems Or drvw.Count <= 0 Then
                rrSS.Item(StringTable.GetString2(378924)) = 0
                rrSS.Item(StringTable.GetString2(378928)) = ""
            Else
                ' Only the first match is used; any further matches are ignored.
                rrSS.Item(StringTable.GetString2(378932)) = drvw(0).Item(StringTable.GetString2(378936))
                ' Date and time are formatted separately and joined with a fixed piece. A second
                ' date and time is appended when a further column is not blank.
                rrSS.Item(StringTable.GetString2(378940)) = DateFormatting.FormatDate(CStr(drvw(0).Item(StringTable.GetString2(378944))), True, True, True) & StringTable.GetString2(378948) & DateFormatting.FormatTime(CStr(drvw(0).Item(StringTable.GetString2(378952))), False)
                If drvw(0).Item(StringTable.GetString2(378956)).ToString().Trim() <> "" Then
                    rrSS.Item(StringTable.GetString2(378960)) = rrSS.Item(StringTable.GetString2(378964)) & StringTable.GetString2(378968) & DateFormatting.FormatDate(CStr(drvw(0).Item(StringTable.GetString2(378972))), True, True, True) & StringTable.GetString2(378976) & DateFormatting.FormatTime(CStr(drvw(0).Item(StringTable.GetString2(378980))), False)
                End If
            End If
            ' The DefaultView belongs to dtUsers and is reused for every row, so its filter is
            ' cleared after each lookup; if an exception skips this line, the next call sets a new
            ' filter anyway.
            drvw.RowFilter = ""

        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(378984), ex.Message, "")
        Finally
            drvw = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the single totals row. The ten totals are zeroed and then rebuilt by adding the same
    ''' ten amount columns of every row in one table, so they reflect the stored column values. One
    ''' table is then cleared and given one new row holding each total formatted with numberFormat.
    ''' </summary>
    Private Sub sbsPremiumBreakUp()
        Dim drSel As DataRow
        Dim ii As Integer

        Try
            amountCreditCardTotal = 0
            amountDirectDebitTotal = 0
            amountChequeTotal = 0
            amountChequeDeclinedTotal = 0
            amountCashTotal = 0
            amountOtherCategoryTotal = 0
            amountChequeAuthorizedTotal = 0
            amountUntrackedTotal = 0
            amountRefundedTotal = 0
            OtherPaymentTotal = 0

            For ii = 0 To odrg.TableCollection(StringTable.GetString2(378988)).Rows.Count - 1
                drSel = odrg.TableCollection(StringTable.GetString2(378992)).Rows(ii)
                ' Each addition is late-bound on the stored column value. For two rows holding 10
                ' and 15.5, the credit-card total becomes 25.5 and is written below as
                ' Format(25.5, numberFormat).
                amountCreditCardTotal = amountCreditCardTotal + drSel.Item(StringTable.GetString2(378996))
                amountDirectDebitTotal = amountDirectDebitTotal + drSel.Item(StringTable.GetString2(379000))
                amountChequeAuthorizedTotal = amountChequeAuthorizedTotal + drSel.Item(StringTable.GetString2(379004))
                amountChequeDeclinedTotal = amountChequeDeclinedTotal + drSel.Item(StringTable.GetString2(379008))
                amountChequeTotal = amountChequeTotal + drSel.Item(StringTable.GetString2(379012))
                amountCashTotal = amountCashTotal + drSel.Item(StringTable.GetString2(379016))
                amountOtherCategoryTotal = amountOtherCategoryTotal + drSel.Item(StringTable.GetString2(379020))
                amountUntrackedTotal = amountUntrackedTotal + drSel.Item(StringTable.GetString2(379024))
                amountRefundedTotal = amountRefundedTotal + drSel.Item(StringTable.GetString2(379028))
                OtherPaymentTotal = OtherPaymentTotal + drSel.Item(StringTable.GetString2(379032))
            Next

            drSel = Nothing
            ' Clearing before adding leaves exactly one totals row, however many times the report
            ' is rebuilt.
            odrg.TableCollection(StringTable.GetString2(379036)).Rows.Clear()
            drSel = odrg.TableCollection(StringTable.GetString2(379040)).NewRow()
            drSel.Item(StringTable.GetString2(379044)) = Format(amountCreditCardTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379048)) = Format(amountDirectDebitTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379052)) = Format(amountChequeTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379056)) = Format(amountChequeDeclinedTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379060)) = Format(amountOtherCategoryTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379064)) = Format(amountCashTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379068)) = Format(amountChequeAuthorizedTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379072)) = Format(amountUntrackedTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379076)) = Format(OtherPaymentTotal, AppState.numberFormat)
            drSel.Item(StringTable.GetString2(379080)) = Format(amountRefundedTotal, AppState.numberFormat)
            odrg.TableCollection(StringTable.GetString2(379084)).Rows.Add(drSel)
            drSel = Nothing

        Catch ex As Exception
            AppState.HandleError(strModule & StringTable.GetString2(379088), ex.Message, "")
        End Try
    End Sub

End Class
