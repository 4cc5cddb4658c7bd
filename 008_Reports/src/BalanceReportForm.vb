' Builds and shows a statement report for one account over a chosen date range in an embedded
' Crystal Reports viewer. Loading the form creates the repository, typed dataset and report
' controller, bounds both date pickers, then runs the same path as the Show button. btnShow_Click
' reloads the report layout, reads the opening-account flag, sums two sets of repository rows into
' opening figures and fetches the row tables. It then calls GetAccountTotals to fill header text
' from one database row, and FillDataSetWithSitesInfo to turn the fetched tables into statement
' rows and running totals. These steps share state through form fields, so their order matters:
' the fill step reads what the Show handler fetched, and the balance text is written only after
' the fill step has computed it.
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

Public Class BalanceReportForm
    ''' <summary>
    ''' Prefix joined with a per-method resource string when errors are passed to
    ''' AppState.HandleError.
    ''' </summary>
    Private inf_MethodName As String = Resources2.StringTable.GetString2(297504)
    ''' <summary>
    ''' Typed dataset bound to the report as its data source; created once in Load and refilled on
    ''' every Show.
    ''' </summary>
    Private _StatementData As BusinessSourceAccountStatementDataSet
    ''' <summary>
    ''' Current report document; each Show disposes the previous one before loading a new one, so at
    ''' most one is held.
    ''' </summary>
    Private rptDoc As ReportDocument
    ''' <summary>
    ''' Viewer created with the form; it is docked and pointed at the current document on each Show.
    ''' </summary>
    Private rptView As New CrystalDecisions.Windows.Forms.CrystalReportViewer
    ''' <summary>
    ''' Controller used to look up named text and line objects in rptDoc and to set the footer and
    ''' toolbar.
    ''' </summary>
    Private CReportUtilityLib As ReportController
    ''' <summary>
    ''' Repository for the statement row tables; its category id is set to the account number before
    ''' any query.
    ''' </summary>
    Private rc As ReportRepository
    ''' <summary>
    ''' Account number set through SetReportId; it is appended to both SQL texts and passed to the
    ''' repository.
    ''' </summary>
    Private m_AccountNumber As Integer
    ''' <summary>
    ''' Set by Get_OpeningAccount_Balance; when False the whole dues section of the statement is
    ''' skipped.
    ''' </summary>
    Private _Is_OpeningAcct_Exists As Boolean
    ''' <summary>
    ''' These four tables are fetched in btnShow_Click and only read in FillDataSetWithSitesInfo.
    ''' </summary>
    Private GetPayRows As DataTable
    Private GetChargeRows As DataTable
    Private GetCurrentCharge As DataTable
    Private GetPaymentDue As DataTable
    ''' <summary>
    ''' _OpeningBalance is the sum of the daily-balance rows; _TotalCharge and _Balance are
    ''' recomputed on every fill.
    ''' </summary>
    Private _OpeningBalance As Double
    Private _TotalCharge As Double
    Private _Balance As Double

    ''' <summary>
    ''' Dues-side figures: _BalanceOFDUES is summed in btnShow_Click; the totals are reset and
    ''' rebuilt in FillDataSetWithSitesInfo.
    ''' </summary>
    Private _BalanceOFDUES As Double
    Private _TotalCurrentCharges As Double
    Private _TotalPayDue As Double
    Private _TotalDuesBalance As Double
    ''' <summary>
    ''' Rows from rc.LoadAllRows, fetched without a date range and listed in the dues section.
    ''' </summary>
    Private _LateFeesSet As DataTable

    ''' <summary>
    ''' Returns the account number; the name differs, but the value is the same one that SetReportId
    ''' stores.
    ''' </summary>
    Public Function GetReportId() As Integer
        Return m_AccountNumber
    End Function

    ''' <summary>
    ''' The value must be set before the form loads, because Load runs the report at once; if it is
    ''' left unset, the first report runs for account 0.
    ''' </summary>
    Public Sub SetReportId(ByVal value As Integer)
        m_AccountNumber = value
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report for the current date range. Every fetch and total must be finished
    ''' before the data source is bound and the viewer is pointed at the document.
    ''' </summary>
    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        ' Report file path built from AppState.LicenseKey followed by a resource string.
        Dim RptPath As String = AppState.LicenseKey + Resources2.StringTable.GetString2(297568)
        Dim ObjTransLog As DataTable = Nothing
        Dim PayObjTransLog As DataTable = Nothing
        Try
            ' A reversed range warns and returns before anything is disposed, so the report
            ' already on screen stays visible.
            If dtpFromDate.Value > dtpToDate.Value Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(297572), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The viewer is detached first, so it never refers to a document that has been closed
            ' and disposed.
            If rptDoc IsNot Nothing Then
                rptView.ReportSource = Nothing
                rptDoc.Close()
                rptDoc.Dispose()
            End If
            rptDoc = New ReportDocument
            rptDoc.Load(RptPath)
            ' Must run before FillDataSetWithSitesInfo, which reads the flag this sets.
            Get_OpeningAccount_Balance()
            ' The repository queries below depend on this category id, so it is set before any of
            ' them.
            rc.SetCategoryId(m_AccountNumber)
            ' Reset because the field outlives each click; for example, rows of 100 and 25.5 give
            ' 125.5, and a non-numeric value adds 0 through Val.
            _OpeningBalance = 0
            ' The empty table is replaced at once by the repository result on the next line.
            ObjTransLog = New DataTable
            ObjTransLog = rc.GetDailyBalances(dtpFromDate.Value, dtpToDate.Value)
            For i As Integer = 0 To (ObjTransLog.Rows.Count - 1)
                _OpeningBalance = _OpeningBalance + Val(ObjTransLog.Rows(i)(Resources2.StringTable.GetString2(297576)))
            Next

            ' Three range tables, consumed later as the pay, charge and current-charge sections of
            ' the statement.
            GetPayRows = rc.GetMergedReport(dtpFromDate.Value, dtpToDate.Value)
            GetChargeRows = rc.GetRangeTable(dtpFromDate.Value, dtpToDate.Value)
            GetCurrentCharge = rc.GetRangeRows(dtpFromDate.Value, dtpToDate.Value)
            ' Summed like the opening balance, but the repository is given only the from-date.
            _BalanceOFDUES = 0
            PayObjTransLog = New DataTable
            PayObjTransLog = rc.GetRoundedDifferences(dtpFromDate.Value)
            For i As Integer = 0 To (PayObjTransLog.Rows.Count - 1)
                _BalanceOFDUES = _BalanceOFDUES + Val(PayObjTransLog.Rows(i)(Resources2.StringTable.GetString2(297580)))
            Next
            ' Late-fee rows are loaded with no date arguments, so their count does not depend on
            ' the pickers.
            _LateFeesSet = rc.LoadAllRows()

            GetPaymentDue = rc.GetDateRangeTable(dtpFromDate.Value, dtpToDate.Value)

            ' Both calls write into rptDoc, so they must follow rptDoc.Load; the second also sets
            ' _Balance, which is used just below.
            GetAccountTotals()
            FillDataSetWithSitesInfo()
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297584), rptDoc).Text = AppState.headerText1
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297588), rptDoc).Text = AppState.CurrentUser
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297592), rptDoc).Text = AppState.ContactInfo
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297596), rptDoc).Text = AppState.CurrentModule
            ' Both dates are shown without their time part, in AppState.ReportDateFormat.
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297600), rptDoc).Text = Format(dtpFromDate.Value.Date, AppState.ReportDateFormat)
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297604), rptDoc).Text = Format(dtpToDate.Value.Date, AppState.ReportDateFormat)
            CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297608), rptDoc).Text = Format(_Balance, AppState.AmountFormat)
            ' When unchecked, two text objects are shrunk to zero width and four line objects are
            ' turned white. Otherwise one width is copied from another object, one is fixed at
            ' 1869, one line is drawn black and three light gray.
            If chkShowBalance.Checked = False Then
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297612), rptDoc).Width = 0
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297616), rptDoc).Width = 0
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297620), rptDoc).LineColor = Color.White
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297624), rptDoc).LineColor = Color.White
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297628), rptDoc).LineColor = Color.White
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297632), rptDoc).LineColor = Color.White
            Else
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297636), rptDoc).Width = CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297640), rptDoc).Width
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297644), rptDoc).Width = 1869
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297648), rptDoc).LineColor = Color.Black
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297652), rptDoc).LineColor = Color.LightGray
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297656), rptDoc).LineColor = Color.LightGray
                CReportUtilityLib.FindLineObject(Resources2.StringTable.GetString2(297660), rptDoc).LineColor = Color.LightGray
            End If

            ' The data source is bound only after FillDataSetWithSitesInfo has finished filling
            ' the dataset.
            CReportUtilityLib.SetReportFooter(rptDoc, Resources2.StringTable.GetString2(297664))
            rptDoc.SetDataSource(_StatementData)

            With rptView
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            Controls.Add(rptView)
            rptView.ReportSource = rptDoc
            ' When the setting is on, the controller is given the report name, the from-date, kind
            ' 13 and the document before it replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With CReportUtilityLib
                    .ReportName = Resources2.StringTable.GetString2(297668)
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpFromDate.Value), False, True, True)
                    .ReportKind = 13
                    .ReportDocument = rptDoc
                    .ReplaceToolbarButtons(rptView)
                End With
            End If
        Catch ex As Exception
            ' Any failure above ends the handler here; whatever was already assigned to the viewer
            ' is left in place.
            AppState.HandleError(inf_MethodName + Resources2.StringTable.GetString2(297672), ex.Message, "")
        Finally
            ' Only the local table references are dropped; the tables themselves are not disposed.
            If ObjTransLog IsNot Nothing Then ObjTransLog = Nothing
            If PayObjTransLog IsNot Nothing Then PayObjTransLog = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Closes and disposes the last report document; the other objects are only released by setting
    ''' them to Nothing.
    ''' </summary>
    Private Sub BalanceReportForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _StatementData = Nothing
        rptView = Nothing
        CReportUtilityLib = Nothing
        If rptDoc IsNot Nothing Then
            rptDoc.Close()
            rptDoc.Dispose()
        End If
        rptDoc = Nothing
        rc = Nothing
    End Sub

    ''' <summary>
    ''' Creates the objects that the Show handler needs, then runs it. This is why rc, the dataset
    ''' and the controller are set up before the call at the end.
    ''' </summary>
    Private Sub BalanceReportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The icon is taken from another form in the project.
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            rc = New ReportRepository()
            _StatementData = New BusinessSourceAccountStatementDataSet()
            CReportUtilityLib = New ReportController()
            ' Both pickers are limited to the range from LastClosedDate to ReferenceDate and start
            ' at ReferenceDate, so the first report covers a single day.
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With
            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .Value = AppState.ReferenceDate
            End With
            ' Checked by default, so the first report includes the opening and dues balance rows
            ' and shows the balance columns.
            chkShowBalance.Checked = True

            ' Calls the click handler directly, so the report appears as soon as the form loads.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(inf_MethodName + Resources2.StringTable.GetString2(297676), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads one database row for the account and writes header text into rptDoc. Three of the text
    ''' values are built by joining non-empty fields with separators.
    ''' </summary>
    Private Sub GetAccountTotals()
        Dim strSQL As String = ""
        Dim da As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim Name As String = ""
        Dim AddSt As String = ""
        Dim AddNum As String = ""
        Try
            ' The SQL text is a resource string with the account number appended.
            strSQL = Resources2.StringTable.GetString2(297680) & m_AccountNumber & ""
            da = New SqlCommand
            With da
                .Parameters.Clear()
                ' Runs on the shared AppState.DbConnection, which this method neither opens nor
                ' closes; only the reader is closed in Finally.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                dr = .ExecuteReader()
            End With
            ' Only the first row is read. When there are no rows, the header objects keep the text
            ' from the freshly loaded layout.
            If dr.HasRows = True Then
                dr.Read()
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297684), rptDoc).Text = dr(Resources2.StringTable.GetString2(297688))
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297692), rptDoc).Text = dr(Resources2.StringTable.GetString2(297696))
                ' Each following block appends a field only when it is non-empty. If the result so
                ' far is empty, the field replaces it; otherwise it is added after a separator.
                ' For example, "A" plus "B" gives "A", the separator, then "B".
                Name = dr(Resources2.StringTable.GetString2(297700))
                If dr(Resources2.StringTable.GetString2(297704)) <> "" Then
                    If Name = "" Then
                        Name = dr(Resources2.StringTable.GetString2(297708))
                    Else
                        Name = Name + Resources2.StringTable.GetString2(297712) & dr(Resources2.StringTable.GetString2(297716))
                    End If
                End If
                If dr(Resources2.StringTable.GetString2(297720)) <> "" Then
                    If Name = "" Then
                        Name = dr(Resources2.StringTable.GetString2(297724))
                    Else
                        Name = Name + Resources2.StringTable.GetString2(297728) & dr(Resources2.StringTable.GetString2(297732))
                    End If
                End If
                If dr(Resources2.StringTable.GetString2(297736)) <> "" Then
                    If Name = "" Then
                        Name = dr(Resources2.StringTable.GetString2(297740))
                    Else
                        Name = Name + Resources2.StringTable.GetString2(297744) & dr(Resources2.StringTable.GetString2(297748))
                    End If
                End If
                ' The second text value starts from its own field and is extended the same way.
                AddSt = dr(Resources2.StringTable.GetString2(297752))
                If dr(Resources2.StringTable.GetString2(297756)) <> "" Then
                    If AddSt = "" Then
                        AddSt = dr(Resources2.StringTable.GetString2(297760))
                    Else
                        AddSt = AddSt + Resources2.StringTable.GetString2(297764) & dr(Resources2.StringTable.GetString2(297768))
                    End If
                End If
                If dr(Resources2.StringTable.GetString2(297772)) <> "" Then
                    If AddSt = "" Then
                        AddSt = dr(Resources2.StringTable.GetString2(297776))
                    Else
                        AddSt = AddSt + Resources2.StringTable.GetString2(297780) & dr(Resources2.StringTable.GetString2(297784))
                    End If
                End If
                ' The third text value starts empty rather than from a field, so its first
                ' non-empty field becomes its start.
                If dr(Resources2.StringTable.GetString2(297788)) <> "" Then
                    If AddNum = "" Then
                        AddNum = dr(Resources2.StringTable.GetString2(297796))
                    Else
                        AddNum = AddNum + Resources2.StringTable.GetString2(297800) & dr(Resources2.StringTable.GetString2(297804))
                    End If

                End If
                If dr(Resources2.StringTable.GetString2(297808)) <> "" Then
                    If AddNum = "" Then
                        AddNum = dr(Resources2.StringTable.GetString2(297812))
                    Else
                        AddNum = AddNum + Resources2.StringTable.GetString2(297816) & dr(Resources2.StringTable.GetString2(297820))
                    End If
                End If
                ' The three composed strings are written to their text objects, along with one
                ' more field read straight from the row.
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297824), rptDoc).Text = Name
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297828), rptDoc).Text = AddSt
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297832), rptDoc).Text = AddNum
                CReportUtilityLib.FindTextObject(Resources2.StringTable.GetString2(297836), rptDoc).Text = dr(Resources2.StringTable.GetString2(297840))
            End If
        Catch ex As Exception
            AppState.HandleError(inf_MethodName + Resources2.StringTable.GetString2(297844), ex.Message, "")
        Finally
            If dr IsNot Nothing Then dr.Close()
            da = Nothing
            dr = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the statement rows and totals from the tables fetched in btnShow_Click. For
    ''' example, an opening balance of 100, pay rows of 50 and charge rows of 30 give _TotalCharge
    ''' 180; current charges of 40 give a _Balance of 140. With the flag set, dues of 20, late fees
    ''' of 5 and payments due of 10 give 140 + 25 - 10 = 155.
    ''' </summary>
    Private Sub FillDataSetWithSitesInfo()
        Dim pymtRef As ZALDETIAPaymentGateway.ASIPG = Nothing
        Dim paymentResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = Nothing
        Try
            ' All totals are zeroed, so repeated Show clicks do not accumulate, and one dataset
            ' table is cleared before rows are added.
            _Balance = 0 : _TotalCharge = 0 : _TotalCurrentCharges = 0 : _TotalDuesBalance = 0 : _TotalPayDue = 0
            _StatementData.TableCollection(Resources2.StringTable.GetString2(297848)).Rows.Clear()
            Dim SiteRow As DataRow
            Dim i As Integer

            SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(297852)).NewRow()
            ' When unchecked, no opening row is added and the opening balance is left out of
            ' _TotalCharge, so the balance excludes it.
            If chkShowBalance.Checked Then
                SiteRow.Item(Resources2.StringTable.GetString2(297856)) = Resources2.StringTable.GetString2(297860)
                SiteRow.Item(Resources2.StringTable.GetString2(297864)) = ""
                SiteRow.Item(Resources2.StringTable.GetString2(297868)) = ""
                SiteRow.Item(Resources2.StringTable.GetString2(297872)) = ""
                SiteRow.Item(Resources2.StringTable.GetString2(297876)) = _OpeningBalance
                SiteRow.Item(Resources2.StringTable.GetString2(297880)) = Resources2.StringTable.GetString2(297884)
                SiteRow.Item(Resources2.StringTable.GetString2(297888)) = Resources2.StringTable.GetString2(297892)
                _StatementData.TableCollection(Resources2.StringTable.GetString2(297896)).Rows.Add(SiteRow)
                _TotalCharge += _OpeningBalance
            End If
            For i = 0 To GetPayRows.Rows.Count - 1
                SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(297900)).NewRow()
                ' Dates go through ToString, then CType to Date, before formatting. An empty or
                ' unparseable value throws and moves control to the Catch, and the rows added so
                ' far are kept.
                SiteRow.Item(Resources2.StringTable.GetString2(297904)) = Format(CType(GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297908)).ToString, Date), AppState.ReportDateFormat)
                SiteRow.Item(Resources2.StringTable.GetString2(297912)) = Format(CType(GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297916)).ToString, Date), AppState.ReportDateFormat)
                SiteRow.Item(Resources2.StringTable.GetString2(297920)) = GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297924))
                ' The description is built from two fields when a checked field is empty, and from
                ' three fields when it is not.
                If GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297928)).ToString = "" Then
                    SiteRow.Item(Resources2.StringTable.GetString2(297932)) = GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297936)) & Resources2.StringTable.GetString2(297940) & GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297944)) & Resources2.StringTable.GetString2(297948)
                Else
                    SiteRow.Item(Resources2.StringTable.GetString2(297952)) = GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297956)) & Resources2.StringTable.GetString2(297960) & GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297964)) & Resources2.StringTable.GetString2(297968) & GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297972)) & Resources2.StringTable.GetString2(297976)
                End If
                SiteRow.Item(Resources2.StringTable.GetString2(297980)) = GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(297984))
                SiteRow.Item(Resources2.StringTable.GetString2(297988)) = Resources2.StringTable.GetString2(297992)
                ' The resource template has a resource token replaced with AppState.AppName.
                SiteRow.Item(Resources2.StringTable.GetString2(297996)) = Replace(Resources2.StringTable.GetString2(298000), Resources2.StringTable.GetString2(298004), AppState.AppName)
                ' Val turns the amount column into a number; each pay row adds to the same total
                ' as the opening balance.
                _TotalCharge = _TotalCharge + Val(GetPayRows.Rows(i).Item(Resources2.StringTable.GetString2(298008)))

                _StatementData.TableCollection(Resources2.StringTable.GetString2(298012)).Rows.Add(SiteRow)
            Next


            ' Charge rows have no second date and add their amount to _TotalCharge, just like pay
            ' rows.
            For i = 0 To GetChargeRows.Rows.Count - 1
                SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(298016)).NewRow()
                SiteRow.Item(Resources2.StringTable.GetString2(298020)) = Format(CType(GetChargeRows.Rows(i).Item(Resources2.StringTable.GetString2(298024)).ToString, Date), AppState.ReportDateFormat)
                SiteRow.Item(Resources2.StringTable.GetString2(298028)) = ""
                SiteRow.Item(Resources2.StringTable.GetString2(298032)) = GetChargeRows.Rows(i).Item(Resources2.StringTable.GetString2(298036))
                SiteRow.Item(Resources2.StringTable.GetString2(298040)) = GetChargeRows.Rows(i).Item(Resources2.StringTable.GetString2(298044))
                SiteRow.Item(Resources2.StringTable.GetString2(298048)) = GetChargeRows.Rows(i).Item(Resources2.StringTable.GetString2(298052))
                SiteRow.Item(Resources2.StringTable.GetString2(298056)) = Resources2.StringTable.GetString2(298060)
                SiteRow.Item(Resources2.StringTable.GetString2(298064)) = Resources2.StringTable.GetString2(298068)
                _TotalCharge = _TotalCharge + Val(GetChargeRows.Rows(i).Item(Resources2.StringTable.GetString2(298072)))
                _StatementData.TableCollection(Resources2.StringTable.GetString2(298076)).Rows.Add(SiteRow)
            Next


            ' Current charges are totalled separately and subtracted from _TotalCharge after the
            ' loop.
            For i = 0 To GetCurrentCharge.Rows.Count - 1
                SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(298080)).NewRow()
                SiteRow.Item(Resources2.StringTable.GetString2(298084)) = Format(CType(GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298088)).ToString, Date), AppState.ReportDateFormat)
                SiteRow.Item(Resources2.StringTable.GetString2(298092)) = ""
                SiteRow.Item(Resources2.StringTable.GetString2(298096)) = ""
                ' The gateway object is created on the first row of this loop and reused for the
                ' rest; it is released in Finally.
                If IsNothing(pymtRef) Then
                    pymtRef = New ZALDETIAPaymentGateway.ASIPG(AppState.DatabaseType, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                End If
                ' When the column is greater than 0, its integer value and another field are
                ' passed to GetPaymentID. If no error comes back, the description includes the
                ' card number grouped by SalesHelpers.FormatInGroupsOfFour; otherwise the plain
                ' field is used.
                If GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298100)) > 0 Then
                    paymentResponse = pymtRef.GetPaymentID(CInt(GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298104))), GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298108)))
                    If paymentResponse.ErrorCode = ZALDETIAPaymentGateway.ASIPG.PaymentIDErrors.None Then
                        SiteRow.Item(Resources2.StringTable.GetString2(298112)) = GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298116)) & Resources2.StringTable.GetString2(298120) & SalesHelpers.FormatInGroupsOfFour(paymentResponse.CardNumber) & Resources2.StringTable.GetString2(298124)
                    Else
                        SiteRow.Item(Resources2.StringTable.GetString2(298128)) = GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298132))
                    End If
                    paymentResponse = Nothing
                Else
                    ' Without a positive value, a trimmed non-empty field gives a composed
                    ' description; otherwise the plain field is used.
                    If Trim(GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298136))) <> "" Then
                        SiteRow.Item(Resources2.StringTable.GetString2(298140)) = GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298144)) & Resources2.StringTable.GetString2(298148) & GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298152)) & Resources2.StringTable.GetString2(298156)
                    Else
                        SiteRow.Item(Resources2.StringTable.GetString2(298160)) = GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298164))
                    End If
                End If
                SiteRow.Item(Resources2.StringTable.GetString2(298168)) = GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298172))
                SiteRow.Item(Resources2.StringTable.GetString2(298176)) = Resources2.StringTable.GetString2(298180)
                SiteRow.Item(Resources2.StringTable.GetString2(298184)) = Resources2.StringTable.GetString2(298188)
                _TotalCurrentCharges = _TotalCurrentCharges + Val(GetCurrentCharge.Rows(i).Item(Resources2.StringTable.GetString2(298192)))
                _StatementData.TableCollection(Resources2.StringTable.GetString2(298196)).Rows.Add(SiteRow)
            Next
            ' The balance before the dues section is applied.
            _Balance = _TotalCharge - _TotalCurrentCharges


            ' The dues rows and their effect on the balance appear only when the opening-account
            ' flag is set.
            If _Is_OpeningAcct_Exists Then
                If chkShowBalance.Checked Then
                    ' As with the opening row, this dues row and its amount appear only when the
                    ' checkbox is checked.
                    SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(298200)).NewRow()
                    SiteRow.Item(Resources2.StringTable.GetString2(298204)) = Resources2.StringTable.GetString2(298208)
                    SiteRow.Item(Resources2.StringTable.GetString2(298212)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298216)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298220)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298224)) = _BalanceOFDUES
                    SiteRow.Item(Resources2.StringTable.GetString2(298228)) = Resources2.StringTable.GetString2(298232)
                    SiteRow.Item(Resources2.StringTable.GetString2(298236)) = Resources2.StringTable.GetString2(298240)
                    _StatementData.TableCollection(Resources2.StringTable.GetString2(298244)).Rows.Add(SiteRow)
                    _TotalDuesBalance += _BalanceOFDUES
                End If

                ' Every late-fee row is listed, and its amount is added to _TotalDuesBalance.
                For j As Integer = 0 To _LateFeesSet.Rows.Count - 1
                    SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(298248)).NewRow()
                    SiteRow.Item(Resources2.StringTable.GetString2(298252)) = Format(CType(_LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298256)).ToString, Date), AppState.ReportDateFormat)
                    SiteRow.Item(Resources2.StringTable.GetString2(298260)) = Format(CType(_LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298264)).ToString, Date), AppState.ReportDateFormat)
                    SiteRow.Item(Resources2.StringTable.GetString2(298268)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298272)) = _LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298276)) & Resources2.StringTable.GetString2(298280) & _LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298284)) & Resources2.StringTable.GetString2(298288)
                    SiteRow.Item(Resources2.StringTable.GetString2(298292)) = _LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298296))
                    SiteRow.Item(Resources2.StringTable.GetString2(298300)) = Resources2.StringTable.GetString2(298304)
                    SiteRow.Item(Resources2.StringTable.GetString2(298308)) = Resources2.StringTable.GetString2(298312)
                    _TotalDuesBalance = _TotalDuesBalance + Val(_LateFeesSet.Rows(j).Item(Resources2.StringTable.GetString2(298316)))
                    _StatementData.TableCollection(Resources2.StringTable.GetString2(298320)).Rows.Add(SiteRow)
                Next

                ' Amounts of payment-due rows go into _TotalPayDue, which is subtracted from the
                ' balance below.
                For j As Integer = 0 To GetPaymentDue.Rows.Count - 1
                    SiteRow = _StatementData.TableCollection(Resources2.StringTable.GetString2(298324)).NewRow()
                    SiteRow.Item(Resources2.StringTable.GetString2(298328)) = Format(CType(GetPaymentDue.Rows(j).Item(Resources2.StringTable.GetString2(298332)).ToString, Date), AppState.ReportDateFormat)
                    SiteRow.Item(Resources2.StringTable.GetString2(298336)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298340)) = ""
                    SiteRow.Item(Resources2.StringTable.GetString2(298344)) = GetPaymentDue.Rows(j).Item(Resources2.StringTable.GetString2(298348))
                    SiteRow.Item(Resources2.StringTable.GetString2(298352)) = GetPaymentDue.Rows(j).Item(Resources2.StringTable.GetString2(298356))
                    SiteRow.Item(Resources2.StringTable.GetString2(298360)) = Resources2.StringTable.GetString2(298364)
                    SiteRow.Item(Resources2.StringTable.GetString2(298368)) = Resources2.StringTable.GetString2(298372)
                    _TotalPayDue = _TotalPayDue + Val(GetPaymentDue.Rows(j).Item(Resources2.StringTable.GetString2(298376)))
                    _StatementData.TableCollection(Resources2.StringTable.GetString2(298380)).Rows.Add(SiteRow)
                Next
                ' Adds the dues total less the payments due to the balance, for example 140 + (25
                ' - 10) = 155.
                _Balance += _TotalDuesBalance - _TotalPayDue
            End If

        Catch ex As Exception
            AppState.HandleError(inf_MethodName + Resources2.StringTable.GetString2(298384), ex.Message, "")
        Finally
            ' The gateway objects are released even if a row fails partway through.
            pymtRef = Nothing : paymentResponse = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets _Is_OpeningAcct_Exists from a single query value. CBool gives True for "True" or a
    ''' nonzero number and False for "False" or "0". If the value cannot be converted, the error is
    ''' reported and the flag keeps its previous value, which is False on the first run.
    ''' </summary>
    Private Sub Get_OpeningAccount_Balance()
        Dim strsql As String = ""
        Try
            ' The query is a resource string with the account number appended.
            strsql = Resources2.StringTable.GetString2(298388) & m_AccountNumber & ""
            _Is_OpeningAcct_Exists = CBool(DatabaseModule.QueryString(strsql))
        Catch ex As Exception
            AppState.HandleError(inf_MethodName + Resources2.StringTable.GetString2(298392), ex.Message, "")
        End Try
    End Sub

End Class
