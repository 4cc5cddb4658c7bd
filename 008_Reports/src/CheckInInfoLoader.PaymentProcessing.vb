' Runs the database work behind a payment screen: it fills and formats a result grid for a record,
' registers a payment with the payment gateway class and stores the result, reads group names, a
' date range and an active flag, updates a status, and writes notices. Every method catches its
' own exceptions and passes them to AppState.HandleError, so callers get defaults or partly
' finished work instead of an exception. Readers run on the shared AppState.DbConnection and are
' closed in Finally, so the next command on that connection can run. Parameter values travel
' either in Dictionary(Of String, String) maps handed to DatabaseModule helpers or in SqlCommand
' parameter collections.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class CheckInInfoLoader

#Region "Database Related Functions"
    ''' <summary>
    ''' Loads the rows for recordId into grid and then sets the layout of its columns. The grid must
    ''' end up with at least eight columns, 0 to 7. With fewer columns, the first missing index
    ''' throws, the Catch logs it, and the layout stops part way.
    ''' </summary>
    Public Sub ConfigureResultGrid(ByVal recordId As Integer, ByRef grid As KryptonDataGridView)

        Dim strSql As String = ""

        Try
            ' The query text is put together from four string-table pieces, with recordId placed
            ' in it twice.
            strSql = Resources2.StringTable.GetString2(95424) + recordId.ToString + Resources2.StringTable.GetString2(95428)
            strSql += Resources2.StringTable.GetString2(95432)
            strSql &= Resources2.StringTable.GetString2(95436) + recordId.ToString + Resources2.StringTable.GetString2(95440)
            strSql += Resources2.StringTable.GetString2(95444)
            ' The columns only exist once the grid is bound, so binding has to come before any
            ' Columns(n) access below.
            Call DatabaseModule.BindGridFromQuery(strSql, grid, False)
            With grid
                ' Each header uses Localizer.Translate with a numeric key and a string-table
                ' fallback, so a missing translation still leaves a header.
                .Columns(1).HeaderText = Localizer.Translate(243, Resources2.StringTable.GetString2(95448))
                .Columns(2).HeaderText = Localizer.Translate(92, Resources2.StringTable.GetString2(95452))
                .Columns(3).HeaderText = Localizer.Translate(60, Resources2.StringTable.GetString2(95456))
                .Columns(4).HeaderText = Localizer.Translate(93, Resources2.StringTable.GetString2(95460))
                .Columns(5).HeaderText = Localizer.Translate(1003, Resources2.StringTable.GetString2(95464))
                .Columns(6).HeaderText = Localizer.Translate(95, Resources2.StringTable.GetString2(95468))
                .Columns(2).Visible = True
                .Columns(7).Visible = False
                ' Columns 0 and 7 are hidden, so they carry data that the user does not see.
                .Columns(0).Visible = False
                .Columns(2).Width = 50
                .Columns(4).Width = 40
                .Columns(5).Width = 70
                .Columns(6).Width = 55
                .Columns(3).Width = 70
                ' Column 1 takes the width that is left over, so it is set after the fixed widths
                ' of columns 2 to 6. If that call moves above them, the space is worked out from
                ' the old widths.
                .Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 1, 5)
                With .Columns(3)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Column 3 shows cells with the application date format and column 5 with the
                    ' amount format. This changes only how the bound values look, not the values
                    ' themselves.
                    .DefaultCellStyle.Format = AppState.DateFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(4)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95472), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Stores payment details for recordId. When processGateway is True, it first registers the
    ''' account with the gateway and keeps the ID that comes back. It then runs one parameterised
    ''' statement chosen by typeCode, and finally runs up to three extra updates driven by
    ''' FocusIndex, HoverIndex and CompanyId.
    ''' </summary>
    Public Sub ProcessPayment(ByVal recordId As String, ByVal accountText As String, ByVal dateText As String, ByVal typeCode As String, ByVal nameText As String, Optional ByVal processGateway As Boolean = False)

        Dim bDateValue As Boolean = True
        Dim dataitemvalues As Dictionary(Of String, String)
        Dim strSql As String = ""

        Try
            dataitemvalues = New Dictionary(Of String, String)      'Dictionary containing data item index and value
            ' bDateValue is True only when dateText parses as a date and its formatted form
            ' differs from one string-table value. Otherwise the date is treated as absent.
            If IsDate(dateText) = True Then
                If DateFormatting.FormatDate(dateText, False, True, True) = Resources2.StringTable.GetString2(95476) Then
                    bDateValue = False
                Else
                    bDateValue = True
                End If
            Else
                bDateValue = False
            End If

            If processGateway = True Then
                Dim strExpenseID As String = ""
                Dim strPayAppID As String = ""
                Dim strCheckID As String = ""
                Dim strExpMonth As String = ""
                Dim strExpYear As String = ""
                Dim _iExpIndex As Integer

                ' The gateway step needs a row index for typeCode. Val turns an empty or
                ' non-numeric result into 0, and the Sub then exits before any write, including
                ' the FocusIndex, HoverIndex and CompanyId updates.
                _iExpIndex = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(95480) & typeCode & Resources2.StringTable.GetString2(95484))))
                If _iExpIndex = 0 Then
                    Exit Sub
                End If

                Dim isOffline As Boolean = AppState.IsCloudOffline
                Dim paymentIDParamCollection As New Dictionary(Of Integer, String)

                Dim paymentID As ZALDETIAPaymentGateway.ASIPG.Result
                Dim expenseID As Integer
                If bDateValue = True Then
                    ' Month and year come from dateText. A one-digit month gets a prefix, so March
                    ' gives "3" plus the prefix from 95488. A year gets a prefix only when it has
                    ' two digits.
                    strExpMonth = Month(CDate(dateText)).ToString
                    strExpYear = Year(CDate(dateText)).ToString
                    If strExpMonth.ToString.Length = 1 Then
                        strExpMonth = Resources2.StringTable.GetString2(95488) & strExpMonth.ToString
                    End If
                    If strExpYear.ToString.Length = 2 Then
                        strExpYear = Resources2.StringTable.GetString2(95492) & strExpYear.ToString
                    End If
                Else
                    ' With no usable date, fixed string-table values are sent as month and year.
                    strExpMonth = Resources2.StringTable.GetString2(95496)
                    strExpYear = Resources2.StringTable.GetString2(95500)
                End If
                Dim payGateway As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayMode, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, _
                                                       AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                ' Keys 3 to 7 are added before SplitNameText runs, so reading keys 4, 5 and 6
                ' below cannot fail even if nameText splits into fewer parts.
                For iIndex As Integer = 3 To 7
                    paymentIDParamCollection.Add(iIndex, "")
                Next
                GuestFormModule.SplitNameText(paymentIDParamCollection, nameText)
                strPayAppID = paymentIDParamCollection(4)
                strCheckID = paymentIDParamCollection(5)
                strExpenseID = paymentIDParamCollection(6)

                ' AppState.IsCloudOffline goes to the gateway twice: once read directly, and once
                ' through isOffline, which was captured earlier.
                paymentID = payGateway.AddPaymentID(CShort(AppState.TerminalId), Nothing, accountText, typeCode, strExpMonth, strExpYear, strPayAppID, strCheckID, _
                                    strExpenseID, "", "", "", "", "", "", "", "", "", "", True, AppState.IsCloudOffline, AppState.LastBusinessDate, isOffline)

                ' ErrorCode 0 means success, and ID is converted to an Integer for the statement.
                ' Any other code shows the matching message and leaves without a database write.
                If paymentID.ErrorCode = 0 Then
                    expenseID = CInt(paymentID.ID)
                Else
                    Dim strErrMsg As String = ""
                    strErrMsg = SalesHelpers.GetErrorMessage(paymentID.ErrorCode)
                    zaldetiaMsgBox.Show(strErrMsg, AppState.AppTitle, MessageBoxIcon.Information)
                    payGateway = Nothing
                    paymentID = Nothing
                    Exit Sub
                End If

                payGateway = Nothing
                paymentID = Nothing
                ' The gateway statement places _iExpIndex and expenseID in the text, while name
                ' and record ID travel as parameters in dataitemvalues.
                strSql = Resources2.StringTable.GetString2(95504) + _iExpIndex.ToString + Resources2.StringTable.GetString2(95508) + expenseID.ToString + Resources2.StringTable.GetString2(95512)

                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95516), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95520), recordId)

            End If

            ' The typeCode branches below start a fresh strSql and dictionary. So when
            ' processGateway is True and typeCode also matches one of them, the statement built
            ' from the gateway result is replaced and does not run.
            If typeCode = Resources2.StringTable.GetString2(95524) Then
                strSql = Resources2.StringTable.GetString2(95528)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95532), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95536), recordId)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95540), accountText)
                If bDateValue = True Then
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95544), DateFormatting.FormatDate(dateText, False, True, True))
                Else
                    ' DBNull.Value.ToString returns an empty string, so a missing date is sent as
                    ' "" and not as a database null.
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95548), DBNull.Value.ToString)
                End If
            ElseIf typeCode = Resources2.StringTable.GetString2(95552) Then
                strSql = Resources2.StringTable.GetString2(95556)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95560), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95564), recordId)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95568), accountText)
                If bDateValue = True Then
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95572), DateFormatting.FormatDate(dateText, False, True, True))
                Else
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95576), DBNull.Value.ToString)
                End If
            ElseIf typeCode = Resources2.StringTable.GetString2(95580) Or typeCode = Resources2.StringTable.GetString2(95584) Then
                strSql = Resources2.StringTable.GetString2(95588)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95592), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95596), recordId)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95600), accountText)
                If bDateValue = True Then
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95604), DateFormatting.FormatDate(dateText, False, True, True))
                Else
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95608), DBNull.Value.ToString)
                End If
            End If
            ' strSql is empty only when the gateway step was skipped and typeCode matched none of
            ' the branches. In that case no main statement runs, but the three updates below still
            ' do.
            If strSql <> "" Then
                DatabaseModule.ExecuteNonQueryWithParameters(strSql, dataitemvalues)
            End If
            ' FocusIndex, HoverIndex and CompanyId are class members. Each one that is above 0
            ' triggers its own command with recordId placed in the text. If the main statement
            ' throws, these updates are skipped.
            If FocusIndex > 0 Then
                strSql = Resources2.StringTable.GetString2(95612) & FocusIndex.ToString & Resources2.StringTable.GetString2(95616) & recordId & Resources2.StringTable.GetString2(95620)
                DatabaseModule.ExecuteCommand(strSql)
            End If
            If HoverIndex > 0 Then
                strSql = Resources2.StringTable.GetString2(95624) & HoverIndex.ToString & Resources2.StringTable.GetString2(95628) & recordId & Resources2.StringTable.GetString2(95632)
                DatabaseModule.ExecuteCommand(strSql)
            End If
            If CompanyId > 0 Then
                strSql = Resources2.StringTable.GetString2(95636) & CompanyId.ToString & Resources2.StringTable.GetString2(95640) & recordId & Resources2.StringTable.GetString2(95644)
                DatabaseModule.ExecuteCommand(strSql)
            End If

        Catch ex As Exception
            ' ex.ToString is logged, which includes the stack trace and not just the message.
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95648), ex.ToString, "")
        Finally
            dataitemvalues = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Follows ProcessPayment, but the gateway step and the typeCode branches form one If/ElseIf
    ''' chain, so at most one statement is built. Only two typeCode values are handled, recordId is
    ''' added to the dictionary last, and there are no FocusIndex, HoverIndex or CompanyId updates.
    ''' </summary>
    Public Sub ProcessPaymentSimple(ByVal recordId As String, ByVal accountText As String, ByVal dateText As String, ByVal typeCode As String, ByVal nameText As String, Optional ByVal processGateway As Boolean = False)

        Dim bDateValue As Boolean = True
        Dim strSql As String = ""

        Try
            Dim dataitemvalues As New Dictionary(Of String, String)      'Dictionary containing data item index and value
            If IsDate(dateText) = True Then
                If DateFormatting.FormatDate(dateText, False, True, True) = Resources2.StringTable.GetString2(95652) Then
                    bDateValue = False
                Else
                    bDateValue = True
                End If
            Else
                bDateValue = False
            End If
            If processGateway = True Then
                Dim strExpenseID As String = ""
                Dim strPayAppID As String = ""
                Dim strCheckID As String = ""
                Dim strExpMonth As String = ""
                Dim strExpYear As String = ""
                Dim _iExpIndex As Integer

                ' As in ProcessPayment, an index of 0 for typeCode ends the call with nothing
                ' written.
                _iExpIndex = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(95656) & typeCode & Resources2.StringTable.GetString2(95660))))
                If _iExpIndex = 0 Then
                    Exit Sub
                End If

                Dim isOffline As Boolean = AppState.IsCloudOffline
                Dim paymentIDParamCollection As New Dictionary(Of Integer, String)

                Dim paymentID As ZALDETIAPaymentGateway.ASIPG.Result
                Dim expenseID As Integer

                If bDateValue = False Then
                    strExpMonth = Resources2.StringTable.GetString2(95664)
                    strExpYear = Resources2.StringTable.GetString2(95668)
                Else
                    strExpMonth = Month(CDate(dateText)).ToString
                    strExpYear = Year(CDate(dateText)).ToString
                    If strExpMonth.ToString.Length = 1 Then
                        strExpMonth = Resources2.StringTable.GetString2(95672) & strExpMonth.ToString
                    End If
                    If strExpYear.ToString.Length = 2 Then
                        strExpYear = Resources2.StringTable.GetString2(95676) & strExpYear.ToString
                    End If
                End If
                Dim payGateway As New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayMode, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, _
                                                       AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                For iIndex As Integer = 3 To 7
                    paymentIDParamCollection.Add(iIndex, "")
                Next
                ' nameText is split into the prefilled keys 3 to 7. Only keys 4, 5 and 6 are
                ' passed to the gateway.
                GuestFormModule.SplitNameText(paymentIDParamCollection, nameText)
                strPayAppID = paymentIDParamCollection(4)
                strCheckID = paymentIDParamCollection(5)
                strExpenseID = paymentIDParamCollection(6)

                paymentID = payGateway.AddPaymentID(CShort(AppState.TerminalId), Nothing, accountText, typeCode, strExpMonth, strExpYear, strPayAppID, strCheckID, _
                                    strExpenseID, "", "", "", "", "", "", "", "", "", "", True, AppState.IsCloudOffline, AppState.LastBusinessDate, isOffline)

                ' A non-zero ErrorCode shows the gateway message and exits, so a failed
                ' registration stores nothing.
                If paymentID.ErrorCode = 0 Then
                    expenseID = CInt(paymentID.ID)
                Else
                    Dim strErrMsg As String = ""
                    strErrMsg = SalesHelpers.GetErrorMessage(paymentID.ErrorCode)
                    zaldetiaMsgBox.Show(strErrMsg, AppState.AppTitle, MessageBoxIcon.Information)
                    payGateway = Nothing
                    paymentID = Nothing
                    Exit Sub
                End If

                payGateway = Nothing
                paymentID = Nothing
                strSql = Resources2.StringTable.GetString2(95680) & _iExpIndex.ToString & Resources2.StringTable.GetString2(95684) & expenseID.ToString & Resources2.StringTable.GetString2(95688)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95692), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95696), recordId)

            ElseIf typeCode = Resources2.StringTable.GetString2(95700) Then
                strSql = Resources2.StringTable.GetString2(95704)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95708), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95712), accountText)
                If bDateValue = True Then
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95716), DateFormatting.FormatDate(dateText, False, True, True))
                Else
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95720), DBNull.Value.ToString)
                End If
                dataitemvalues.Add(Resources2.StringTable.GetString2(95724), recordId)

            ElseIf typeCode = Resources2.StringTable.GetString2(95728) Then
                strSql = Resources2.StringTable.GetString2(95732)
                dataitemvalues.Clear()
                dataitemvalues.Add(Resources2.StringTable.GetString2(95736), nameText)
                dataitemvalues.Add(Resources2.StringTable.GetString2(95740), accountText)
                If bDateValue = True Then
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95744), DateFormatting.FormatDate(dateText, False, True, True))
                Else
                    dataitemvalues.Add(Resources2.StringTable.GetString2(95748), DBNull.Value.ToString)
                End If
                dataitemvalues.Add(Resources2.StringTable.GetString2(95752), recordId)
            End If
            ' With processGateway False and an unmatched typeCode, strSql stays empty and the call
            ' does nothing.
            If strSql <> "" Then
                DatabaseModule.ExecuteNonQueryWithParameters(strSql, dataitemvalues)
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95756), ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the names of one group joined into a single string and sets itemCount from a count
    ''' column. itemCount is reset to 0 first, so on error or with no rows it stays 0 unless a row
    ''' had already been read.
    ''' </summary>
    Public Function GetNamesByGroup(ByVal groupId As Integer, ByRef itemCount As Integer) As String

        Dim strFinancialDivision As String = ""
        Dim strNames As String = ""
        Dim cmbFinance As SqlCommand = Nothing
        Dim drFinanceData As SqlDataReader = Nothing

        Try
            itemCount = 0
            ' groupId is appended to the end of the query text.
            strFinancialDivision = Resources2.StringTable.GetString2(95760) + groupId.ToString
            cmbFinance = New SqlCommand
            With cmbFinance
                .CommandType = CommandType.Text
                .CommandText = strFinancialDivision
                .Connection = AppState.DbConnection
                drFinanceData = .ExecuteReader
            End With
            If drFinanceData.HasRows Then
                Do While drFinanceData.Read
                    ' Each row adds a separator and then a name. itemCount is overwritten on every
                    ' row, so it holds the value from the last row read.
                    strNames = CStr(strNames & Resources2.StringTable.GetString2(95764) & drFinanceData(Resources2.StringTable.GetString2(95768)))
                    itemCount = CInt(drFinanceData(Resources2.StringTable.GetString2(95772)))
                Loop
            Else
                ' With no rows, the result is "" without the closing suffix that non-empty results
                ' get.
                GetNamesByGroup = ""
                Exit Function
            End If
            ' Mid from position 2 drops the first character, which is the start of the separator
            ' added before the first name. With a one-character separator such as a comma, ",A,B"
            ' becomes "A,B", and then the string-table suffix is appended.
            GetNamesByGroup = Mid(strNames, 2, Len(strNames)) + Resources2.StringTable.GetString2(95776)
        Catch ex1 As SqlException
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95780), ex1.Message, "")
            Return ""
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95784), ex.Message, "")
            Return ""
        Finally

            ' The reader is closed only if it exists and is still open, so the shared connection
            ' is free for the next command.
            If drFinanceData IsNot Nothing AndAlso drFinanceData.IsClosed = False Then
                drFinanceData.Close()
            End If
            If cmbFinance Is Nothing = False Then
                cmbFinance.Parameters.Clear()
                cmbFinance = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Sets startDate and endDate for recordId through ByRef. With no rows or an error, the
    ''' caller's values are left as they were.
    ''' </summary>
    Public Sub LoadDateRange(ByVal recordId As Integer, ByRef startDate As Date, ByRef endDate As Date)
        Dim strSql As String = ""
        Dim cmbPSA As SqlCommand = Nothing
        Dim drPSA As SqlDataReader = Nothing
        Try
            strSql = Resources2.StringTable.GetString2(95788) + recordId.ToString + Resources2.StringTable.GetString2(95792)
            cmbPSA = New SqlCommand
            With cmbPSA
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = AppState.DbConnection
                drPSA = .ExecuteReader
            End With
            If drPSA.HasRows Then
                Do While drPSA.Read
                    ' With several rows the last row wins. If endDate fails to convert, for
                    ' example on a null, startDate is already set and endDate is not.
                    startDate = CDate(drPSA(Resources2.StringTable.GetString2(95796)))
                    endDate = CDate(drPSA(Resources2.StringTable.GetString2(95800)))
                Loop
            End If
        Catch ex As SqlException
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95804), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95808), ex.Message, "")
        Finally
            If drPSA IsNot Nothing AndAlso drPSA.IsClosed = False Then
                drPSA.Close()
            End If
            If cmbPSA Is Nothing = False Then
                cmbPSA.Parameters.Clear()
                cmbPSA = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether recordId is active. An ID of 0 or less returns False without a query.
    ''' </summary>
    Public Function CheckActive(ByVal recordId As Integer) As Boolean
        Dim strSql As String = ""
        CheckActive = False
        Try
            If recordId > 0 Then
                strSql = Resources2.StringTable.GetString2(95812) & recordId.ToString + Resources2.StringTable.GetString2(95816)
                ' CBool accepts results such as "True", "False" or numeric text, where non-zero
                ' means True. An empty or other result throws, and the Catch returns False.
                CheckActive = CBool(DatabaseModule.QueryString(strSql))
                Return CheckActive
            Else
                Return CheckActive
            End If
        Catch ex As Exception
            ' The query text is passed to the error handler along with the exception, so the
            ' failing statement is logged.
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95820), ex.ToString, strSql)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets the status of itemCode from statusValue, which must parse as a number, or the whole
    ''' call is logged and skipped. Statuses 0 and 1 share one statement, 2 has its own, and 3 picks
    ''' between two statements based on PaymentType. Any other value runs no status statement.
    ''' </summary>
    Public Sub UpdateStatus(ByVal recordId As Integer, ByVal itemCode As String, ByVal statusValue As String, ByVal updateLinked As Boolean)
        Dim strSql As String = ""

        Dim _nFinanceCode As Integer
        Dim _iFinanceCodeID As Integer
        Dim cmbFinanceCode As SqlCommand = Nothing
        Try

            If CDbl(statusValue) = 1 Or CDbl(statusValue) = 0 Then
                strSql = Resources2.StringTable.GetString2(95824)
            ElseIf CDbl(statusValue) = 2 Then
                strSql = Resources2.StringTable.GetString2(95828)
            ElseIf CDbl(statusValue) = 3 Then
                ' The statement choice and the parameter choice below each compare PaymentType
                ' against their own string-table value.
                If PaymentType = Resources2.StringTable.GetString2(95832) Then
                    strSql = Resources2.StringTable.GetString2(95836)
                Else
                    strSql = Resources2.StringTable.GetString2(95840)
                End If
            End If

            If strSql <> "" Then
                cmbFinanceCode = New SqlCommand
                With cmbFinanceCode
                    .CommandText = strSql
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(95844), itemCode)
                    ' Depending on PaymentType, the command gets either PaymentTypeId and the
                    ' constant 1, or recordId. itemCode is always passed.
                    If PaymentType = Resources2.StringTable.GetString2(95848) Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(95852), PaymentTypeId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(95856), 1)
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(95860), recordId)
                    End If
                    .ExecuteNonQuery()
                End With
                ' The first command is released here so that cmbFinanceCode can hold the
                ' linked-update command. Finally then only clears whichever command is still
                ' referenced.
                cmbFinanceCode.Parameters.Clear()
                cmbFinanceCode = Nothing
            End If
            ' The linked update looks up an ID for recordId and itemCode, then a code for
            ' recordId, and writes that code. CInt throws on an empty lookup result, and the Catch
            ' then logs it. Status 3 and unknown statuses build no linked statement.
            If updateLinked = True Then
                _nFinanceCode = 0
                _iFinanceCodeID = 0
                strSql = ""
                _iFinanceCodeID = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(95864) + recordId.ToString + Resources2.StringTable.GetString2(95868) + itemCode + Resources2.StringTable.GetString2(95872)))
                ' Only statuses 0, 1 and 2 pick a code query and statement. The lookup for
                ' _iFinanceCodeID above has still already run.
                If CDbl(statusValue) = 1 Or CDbl(statusValue) = 0 Then
                    _nFinanceCode = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(95876) + recordId.ToString + ""))
                    strSql = Resources2.StringTable.GetString2(95880) + _iFinanceCodeID.ToString + Resources2.StringTable.GetString2(95884)
                ElseIf CDbl(statusValue) = 2 Then
                    _nFinanceCode = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(95888) + recordId.ToString + ""))
                    strSql = Resources2.StringTable.GetString2(95892) + _iFinanceCodeID.ToString + Resources2.StringTable.GetString2(95896)
                End If
                If strSql <> "" Then
                    cmbFinanceCode = New SqlCommand
                    With cmbFinanceCode
                        .CommandText = strSql
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(95900), itemCode)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(95904), _nFinanceCode)
                        .ExecuteNonQuery()
                    End With
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95908), ex.ToString, "")
        Finally
            If cmbFinanceCode Is Nothing = False Then
                cmbFinanceCode.Parameters.Clear()
                cmbFinanceCode = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes noticeText with one parameterised statement. Errors are logged and not passed to the
    ''' caller.
    ''' </summary>
    Public Sub SendSuccessNotice(ByVal noticeText As String)
        Dim strSql As String = ""
        Dim dataitemvalues As New Dictionary(Of String, String)      'Dictionary containing data item index and value

        Try

            strSql = Resources2.StringTable.GetString2(95912)
            dataitemvalues.Clear()
            dataitemvalues.Add(Resources2.StringTable.GetString2(95916), noticeText)

            DatabaseModule.ExecuteNonQueryWithParameters(strSql, dataitemvalues)

        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95920), ex.ToString, "")
        Finally
            dataitemvalues = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as SendSuccessNotice, with its own statement and parameter name from the string
    ''' table.
    ''' </summary>
    Public Sub SendFailureNotice(ByVal noticeText As String)
        Dim strSql As String = ""
        Dim dataitemvalues As New Dictionary(Of String, String)      'Dictionary containing data item index and value

        Try

            strSql = Resources2.StringTable.GetString2(95924)
            dataitemvalues.Clear()
            dataitemvalues.Add(Resources2.StringTable.GetString2(95928), noticeText)

            DatabaseModule.ExecuteNonQueryWithParameters(strSql, dataitemvalues)
        Catch ex As Exception
            AppState.HandleError(_logPrefix + Resources2.StringTable.GetString2(95932), ex.ToString, "")
        Finally
            dataitemvalues = Nothing
        End Try
    End Sub
#End Region

End Class
