' Builds a Crystal report of the cards found for one picked date and shows it in a viewer docked
' to the form. Loading the form sets the date picker's range and default, then runs the same path
' as btnShow. ReportLoad opens a fresh ReportDocument, fills its header text objects through
' RptLoad and a ReportController, and calls _load_data, which fills the DailySales table of the
' shared _cDs dataset. btnShow_Click then binds _cDs to the report and hands it to the viewer. The
' dataset, report document and controller are form fields that are replaced on rebuild and
' released when the form closes.
Imports ELTETIX.Libraries.Enumerations
Imports Microsoft.VisualBasic.CompilerServices
'-------------------------------------------------------
'#Import Crystal report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
'-------------------------------------------------------
''' <summary>
''' Report form for one chosen day's parked cards. Opening it shows the report for the default date
''' straight away; each click of btnShow rebuilds the report for the picked date.
''' </summary>
Public Class DateReportForm3
    ''' <summary>
    ''' Prefixed to every error message this form reports, so each message names its source.
    ''' </summary>
    Private _strClassName As String = Global.Reports.ResourceStrings.StringTable.GetString2(355696)
    ''' <summary>
    ''' Created once in Form_Load and reused by every rebuild; _load_data clears DailySales before
    ''' refilling it, so rows do not pile up across clicks.
    ''' </summary>
    Private _cDs As ReportDataSet4

    ''' <summary>
    ''' Replaced on each rebuild; ReportLoad and Form_FormClosed close and dispose the previous
    ''' instance.
    ''' </summary>
    Private _cRpt As ReportDocument
    ''' <summary>
    ''' One viewer serves the whole life of the form; each rebuild only changes its ReportSource.
    ''' </summary>
    Private _cRptViewer As New CrystalReportViewer

    Private _cRptLib As ReportController

    Private _iRptId As Integer

#Region "Form"
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        ' Must exist before btnShow_Click runs, because _load_data clears and fills this dataset
        ' without creating it.
        _cDs = New ReportDataSet4

        ' The picker is set up first, since the first report is built from dtpDate.Value.
        dtp_default()

        ' Reuses the button handler so the form opens already showing the report for the default
        ' date.
        btnShow_Click(sender, e)

    End Sub

    Private Sub Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _cDs = Nothing
        If _cRpt IsNot Nothing Then
            _cRpt.Close()
            _cRpt.Dispose()
        End If
        _cRpt = Nothing

        ' Clears the viewer's source so it no longer points at the disposed report.
        Me._cRptViewer.ReportSource = Nothing
        _cRptLib = Nothing
    End Sub

    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Try
            ' ReportLoad rebuilds the document and refills _cDs; it handles its own errors, so
            ' execution continues here with whatever it produced.
            ReportLoad()
            ' Binding happens only after _load_data has filled DailySales, so the report sees the
            ' rows for the picked date.
            _cRpt.SetDataSource(_cDs)

            _cRptViewer.ReportSource = _cRpt

            With _cRptViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With

            Me.Controls.Add(_cRptViewer)

            ' The controller settings and ReplaceToolbarButtons run only when ShowParameters is
            ' on.
            If AppSettings.ShowParameters Then
                With _cRptLib
                    .ReportName = AppState.MessageTokenOne & Global.Reports.ResourceStrings.StringTable.GetString2(355700) 'assigned path and the file name 
                    ' Formatted with the same FormatDate arguments as the @strDate parameter in
                    ' _load_data, so both refer to the same day.
                    .ReportDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) 'criteria to filter the report database
                    .ReportKind = 7
                    .ReportDocument = _cRpt 'assined the report document according to the file path and name
                    .ReplaceToolbarButtons(_cRptViewer) ' viewer to show the report out
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(355704), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Report Library"
    ''' <summary>
    ''' Fills DailySales with one row per card returned by the first query, then looks up each
    ''' card's payment reference and extra-hour fee with two further queries per card.
    ''' </summary>
    Private Sub _load_data()
        Dim _strSQLStatement As String, _strSQLStatement1 As String, _strSQLStatement2 As String

        Dim _strRcptDate As String
        Dim _strReferenceNo As String
        Dim _strOtherNetFee As String

        Dim _iIndex As Integer, _iTCount As Integer

        Dim _drRow As DataRow
        Dim _dvView As DataView
        Dim _dtTemp As DataTable
        Dim _adp As SqlClient.SqlDataAdapter

        _strSQLStatement = ""
        _strSQLStatement1 = ""
        _strSQLStatement2 = ""

        _strRcptDate = ""
        _strReferenceNo = ""

        ' Created outside the Try, so a failure in its constructor is not caught here and reaches
        ' the handler in ReportLoad instead.
        Dim cPG As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayServer, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

        Try
            _strRcptDate = DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True)

            ' Clearing first keeps rows from an earlier date out of the rebuilt report.
            _cDs.DailySales.Clear()

            _strSQLStatement = Global.Reports.ResourceStrings.StringTable.GetString2(355708)

            _adp = New SqlClient.SqlDataAdapter
            _adp.SelectCommand = New SqlClient.SqlCommand(_strSQLStatement, AppState.DbConnection)
            With _adp.SelectCommand.Parameters
                .Clear()

                .AddWithValue("@strDate", _strRcptDate)
                .AddWithValue("@iStatus1", gEnumUnitStatus.MonthlyPayment)
                .AddWithValue("@iStatus2", gEnumUnitStatus.AccDayPayment)
            End With

            Dim _dtCard As New DataTable

            _adp.Fill(_dtCard)
            _adp.Dispose()

            ' Each card row yields one DailySales row; an empty first result leaves DailySales
            ' empty.
            For _iTCount = 0 To _dtCard.Rows.Count - 1
                _drRow = _cDs.DailySales.NewRow

                'select regular payment ID with regularNetFee
                _strSQLStatement1 = Global.Reports.ResourceStrings.StringTable.GetString2(355724)

                ' A new adapter is made for each query; the previous one was disposed right after
                ' its Fill.
                _adp = New SqlClient.SqlDataAdapter
                _adp.SelectCommand = New SqlClient.SqlCommand(_strSQLStatement1, AppState.DbConnection)

                With _adp.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue("@strCardNo", _dtCard.Rows(_iTCount).Item("_strCardNo"))
                End With

                Dim _dtRegPaymentID As New DataTable()
                _adp.Fill(_dtRegPaymentID)
                _adp.Dispose()

                _dvView = _dtRegPaymentID.DefaultView

                ' Newest receipt first, so index 0 of the view is the latest payment.
                _dvView.Sort = "_strReceiptDateTime DESC"

                ' Defaulted to an empty string so the column has a value even when the card has no
                ' payment rows.
                _drRow.Item("RegularPayID") = ""

                If _dvView.Count > 0 Then
                    ' Filtering changes the view's Count, so the branches below test only the
                    ' Regular Payment rows, not all of the card's payments.
                    _dvView.RowFilter = "_strType ='Regular Payment'" 'Get record to display Regular Payment
                    If (_dvView.Find("Regular Payment") >= 0) Then
                        _iIndex = _dvView.Find("Regular Payment")
                        _drRow.Item("RegularPayID") = NewLateBinding.LateGet(Nothing, GetType(Strings), Global.Reports.ResourceStrings.StringTable.GetString2(355760), New Object() {_dvView(_iIndex)("_strReferenceNo")}, Nothing, Nothing, Nothing) & " " & Space(2) & _dvView(_iIndex)("_strNetFee")
                    ElseIf _dvView.Count > 0 Then
                        ' When Regular Payment rows remain but Find gives no match, the first row,
                        ' the newest by receipt time, supplies the reference number and net fee.
                        _drRow.Item("RegularPayID") = NewLateBinding.LateGet(Nothing, GetType(Strings), Global.Reports.ResourceStrings.StringTable.GetString2(355780), New Object() {_dvView(0)("_strReferenceNo")}, Nothing, Nothing, Nothing) & " " & Space(2) & _dvView(0)("_strNetFee")
                    Else
                        ' With no regular payment, the filter is switched so the overnight
                        ' extra-hour record can be used instead.
                        _dvView.RowFilter = "_strType ='Overnight Extra Hour'" 'Get record to display Overnight Extra Hour
                        ' Reached only when no Regular Payment row exists; the first Overnight
                        ' Extra Hour row supplies a reference number that the gateway resolves to
                        ' a card number.
                        If (_dvView.Count > 0) Then
                            _iIndex = 0
                            _strReferenceNo = ""
                            _strReferenceNo = CStr(_dvView(_iIndex)("_strReferenceNo"))

                            Dim _resultPID As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse

                            ' Val keeps the leading numeric part of the reference, so "123A"
                            ' becomes 123 and a non-numeric reference becomes 0 before CInt.
                            _resultPID = cPG.GetPaymentID(CInt(Val(_strReferenceNo)))

                            ' The row's type passes through a Strings member named by a resource
                            ' string, and the gateway's card number is appended, split into groups
                            ' of four.
                            _drRow.Item("RegularPayID") = NewLateBinding.LateGet(Nothing, GetType(Strings), Global.Reports.ResourceStrings.StringTable.GetString2(355812), New Object() {_dvView(_iIndex)("_strType")}, Nothing, Nothing, Nothing) & " " & Space(2) & SalesHelpers.FormatInGroupsOfFour(_resultPID.CardNumber)
                        End If
                    End If
                End If

                ' Dropped so the second lookup works only on the view of its own table.
                _dvView = Nothing

                'select overnight extra hour and net fee
                _strSQLStatement2 = Global.Reports.ResourceStrings.StringTable.GetString2(355824)

                _adp = New SqlClient.SqlDataAdapter
                _adp.SelectCommand = New SqlClient.SqlCommand(_strSQLStatement2, AppState.DbConnection)

                With _adp.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue("@strCardNo", _dtCard.Rows(_iTCount).Item("_strCardNo"))
                End With

                Dim _dtOtherPayID As New DataTable()

                _adp.Fill(_dtOtherPayID)
                _adp.Dispose()

                _dvView = _dtOtherPayID.DefaultView

                ' Only Overnight Extra Hour rows count toward ExtraHourNetFee, and the first match
                ' is used.
                _dvView.RowFilter = "_strType ='Overnight Extra Hour'"
                If _dvView.Count > 0 Then
                    _strOtherNetFee = ""
                    _strOtherNetFee = CStr(_dvView(0)("_strNetFee"))

                    ' An empty fee is stored as "0.00", the same value used when no matching row
                    ' exists, so the report shows a number rather than a blank.
                    If _strOtherNetFee = "" Then
                        _drRow.Item("ExtraHourNetFee") = "0.00"
                    Else
                        _drRow.Item("ExtraHourNetFee") = _strOtherNetFee 'ExtraHourNetFee
                    End If
                Else
                    _drRow.Item("ExtraHourNetFee") = "0.00"
                End If

                _drRow.Item("Type") = _dtCard.Rows(_iTCount).Item("_strType")
                _drRow.Item("CardType") = _dtCard.Rows(_iTCount).Item("_strCardType")

                ' _iStatus picks which column group this card fills: 1 fills the Regular columns,
                ' 3 the Month columns, any other value the R columns; the other groups are left
                ' untouched for this row.
                If _dtCard.Rows(_iTCount).Item("_iStatus") = 1 Then
                    _drRow.Item("RegularDate") = _dtCard.Rows(_iTCount).Item("_strDateTimeIn")
                    _drRow.Item("RegularHour") = _dtCard.Rows(_iTCount).Item("_iHours")
                    _drRow.Item("RegularRate") = _dtCard.Rows(_iTCount).Item("_strRateAmount")
                    _drRow.Item("RegularFix") = _dtCard.Rows(_iTCount).Item("_strFixRate")
                ElseIf _dtCard.Rows(_iTCount).Item("_iStatus") = 3 Then
                    _drRow.Item("MonthDate") = _dtCard.Rows(_iTCount).Item("_strDateTimeIn")
                    _drRow.Item("MonthFee") = _dtCard.Rows(_iTCount).Item("_strRateAmount")
                    _drRow.Item("MonthEXPDate") = _dtCard.Rows(_iTCount).Item("_strExpireDate")
                    _drRow.Item("MonthPayType") = _dtCard.Rows(_iTCount).Item("_strMonthlyPaymentCycleTypeEng")
                Else
                    _drRow.Item("RDate") = _dtCard.Rows(_iTCount).Item("_strDateTimeIn")
                    _drRow.Item("RHour") = _dtCard.Rows(_iTCount).Item("_iHours")
                    _drRow.Item("RRate") = _dtCard.Rows(_iTCount).Item("_strRateAmount")
                    _drRow.Item("RFix") = _dtCard.Rows(_iTCount).Item("_strFixRate")
                End If

                _drRow.Item("CardNo") = _dtCard.Rows(_iTCount).Item("_strCardNo")

                ' The row is added only after all its fields are set; an exception earlier in the
                ' loop keeps the rows already added and skips the rest.
                _cDs.DailySales.Rows.Add(_drRow) ' insert into the dataSet

            Next
            _adp.Dispose()

            Exit Sub
        Catch exSql As SqlClient.SqlException
            ' After reporting, errors end the fill, so ReportLoad and btnShow_Click carry on and
            ' bind whatever DailySales holds.
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(355992), exSql.Message, "")
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(355996), ex.Message, "")
            Exit Sub
        Finally
            _adp = Nothing
            _dtTemp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report for the current dtpDate value: a fresh document, then header and
    ''' date text, then data; binding to the viewer is left to the caller, as btnShow_Click does.
    ''' </summary>
    Public Sub ReportLoad()
        Dim _strReport As String = ""

        Try
            ' The file name passed to Load is AppState.LicenseKey followed by a resource string.
            _strReport = AppState.LicenseKey & Global.Reports.ResourceStrings.StringTable.GetString2(356000)

            If _cRpt IsNot Nothing Then
                ' The viewer is detached before the old document is closed, so it never shows a
                ' closed report.
                _cRptViewer.ReportSource = Nothing
                _cRpt.Close()
                _cRpt.Dispose()
            End If
            _cRpt = New ReportDocument
            _cRpt.Load(_strReport)

            ' Header fields are filled first; RptLoad assigns its own ReportController to
            ' _cRptLib, which the next line replaces.
            RptLoad()

            _cRptLib = New ReportController

            With _cRptLib
                ' Shows only the picked day, because .Date drops the time part.
                .FindTextObject("dtx_from", _cRpt).Text = CStr(dtpDate.Value.Date)
                .FindTextObject("gstrUserName", _cRpt).Text = AppState.DisabledMessage
                .SetReportFooter(_cRpt, Global.Reports.ResourceStrings.StringTable.GetString2(356012))
                .SetReportDates(_cRpt, Global.Reports.ResourceStrings.StringTable.GetString2(356016), Global.Reports.ResourceStrings.StringTable.GetString2(356020))
            End With

            ' Data is loaded last, after every text object is set.
            _load_data()


        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356024), ex.ToString, "")
            Exit Sub
        End Try
    End Sub

#Region "For printing report"
    ''' <summary>
    ''' Copies company, header and contact values from AppState into the report's named text
    ''' objects; _cRpt must already be loaded, which ReportLoad ensures before calling this.
    ''' </summary>
    Private Sub RptLoad()
        Try
            _cRptLib = New ReportController

            ' Text Field
            With _cRptLib
                With .FindTextObject("gstrCompanyName", _cRpt)
                    .Text = AppState.AppName
                End With
                With .FindTextObject("gstrAddress1", _cRpt)
                    .Text = AppState.headerText1
                End With
                With .FindTextObject("gstrAddress2", _cRpt)
                    .Text = AppState.CurrentUser
                End With
                With .FindTextObject("gstrContact1", _cRpt)
                    .Text = AppState.ContactInfo
                End With
                With .FindTextObject("gstrContact2", _cRpt)
                    .Text = AppState.CurrentModule
                End With
            End With

        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356048), ex.Message, "")
            Exit Sub
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Limits the picker to the range LastClosedDate through ReferenceDate and starts it at
    ''' ReferenceDate, so the first report is for the reference day.
    ''' </summary>
    Private Sub dtp_default()
        Try
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With
        Catch ex As Exception
            AppState.HandleError(_strClassName & Global.Reports.ResourceStrings.StringTable.GetString2(356052), ex.ToString, "")
            Exit Sub
        End Try
    End Sub

#End Region
End Class
