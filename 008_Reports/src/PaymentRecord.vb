' Builds a payment/order record, loads order rows into grids and tables, and writes order rows
' back through stored procedures. Values are held in private fields and set through Get/Set pairs
' before the SQL methods read them: the invoice number drives the grid, combo and balance queries,
' and the reference code and ids feed the insert and the status update. All database work goes
' through the shared AppState.DbConnection. Rows that carry card data are filled in by calling
' ZALDETIAPaymentGateway.ASIPG.GetPaymentID. FillPaymentGrid depends on EmptyGridList to rebuild
' the 31 columns it addresses by index. Failures go to AppState.HandleError and come back as
' False, 0 or Nothing instead of being thrown.
Imports System.Data.SqlClient
Imports Resources2

Public Class PaymentRecord

#Region " Declarations "

    ''' <summary>
    ''' Sent as the first order parameter by both UpdateStatus and InsertPaymentRecord. The
    ''' constructor does not set it, so it stays Nothing until SetReferenceCode runs.
    ''' </summary>
    Private mstrReferenceCode As String
    ''' <summary>
    ''' Joined straight into the query text in FillPaymentGrid, LoadInvoiceCombo and
    ''' CalculateBalanceDifference, so it selects which orders those methods read.
    ''' </summary>
    Private mintInvoiceNumber As Integer
    ''' <summary>
    ''' Sent by InsertPaymentRecord and also used as the only parameter value of RemoveRecord's
    ''' command.
    ''' </summary>
    Private mintStatusCode As Integer
    ''' <summary>
    ''' If it is never set, this holds the default Date value, and InsertPaymentRecord formats and
    ''' sends that value.
    ''' </summary>
    Private mdtmTransactionDate As Date
    Private mstrCustomerName As String
    Private mdblAmount As Double
    Private mintQuantity As Integer
    Private mdblDiscount As Double
    Private mdblTax As Double
    Private mintItemCount As Integer
    Private mstrNotes As String
    Private mstrContactInfo As String
    ''' <summary>
    ''' Sent to spSO_OrderUpdate by UpdateStatus along with the status change.
    ''' </summary>
    Private mstrCardHolder As String
    Private mblnIsPaid As Boolean
    Private mblnIsCancelled As Boolean
    Private mstrSourceName As String
    Private mstrDestinationName As String
    Private mstrAuthorization As String
    Private mblnIsRefunded As Boolean
    Private mstrCurrency As String
    Private mstrMemo As String
    Private mstrDescription As String
    ''' <summary>
    ''' For this id and the four below, zero or a negative value is sent to the stored procedures as
    ''' DBNull instead of a number.
    ''' </summary>
    Private mintCategoryId As Integer
    Private mintDepartmentId As Integer
    Private mintProjectId As Integer
    Private mintCustomerId As Integer
    Private mintOrderId As Integer

#End Region

    ''' <summary>
    ''' Starts the name, memo and text fields as empty strings and the amounts as zero, so those
    ''' parameters are never Nothing. The reference code, source, destination, authorization and
    ''' currency stay Nothing.
    ''' </summary>
    Public Sub New()
        mstrCustomerName = ""
        mdblAmount = 0
        mdblDiscount = 0
        mdblTax = 0
        mintItemCount = 0
        mstrNotes = ""
        mstrContactInfo = ""
        mstrCardHolder = ""
        mstrMemo = ""
        mstrDescription = ""

    End Sub

#Region " Properties "

    ''' <summary>
    ''' Each Get/Set pair below stores and returns its field exactly as given, with no checks or
    ''' conversion.
    ''' </summary>
    Public Function GetOrderId() As Integer
        Return mintOrderId
    End Function

    Public Sub SetOrderId(ByVal value As Integer)
        mintOrderId = value
    End Sub

    Public Function GetReferenceCode() As String
        Return mstrReferenceCode
    End Function

    Public Sub SetReferenceCode(ByVal value As String)
        mstrReferenceCode = value
    End Sub

    Public Function GetInvoiceNumber() As Integer
        Return mintInvoiceNumber
    End Function

    Public Sub SetInvoiceNumber(ByVal value As Integer)
        mintInvoiceNumber = value
    End Sub

    Public Function GetStatusCode() As Integer
        Return mintStatusCode
    End Function

    Public Sub SetStatusCode(ByVal value As Integer)
        mintStatusCode = value
    End Sub

    Public Function GetTransactionDate() As Date
        Return mdtmTransactionDate
    End Function

    Public Sub SetTransactionDate(ByVal value As Date)
        mdtmTransactionDate = value
    End Sub

    Public Function GetCustomerName() As String
        Return mstrCustomerName
    End Function

    Public Sub SetCustomerName(ByVal value As String)
        mstrCustomerName = value
    End Sub

    Public Function GetAmount() As Double
        Return mdblAmount
    End Function

    Public Sub SetAmount(ByVal value As Double)
        mdblAmount = value
    End Sub

    Public Function GetQuantity() As Integer
        Return mintQuantity
    End Function

    Public Sub SetQuantity(ByVal value As Integer)
        mintQuantity = value
    End Sub

    Public Function GetDiscount() As Double
        Return mdblDiscount
    End Function

    Public Sub SetDiscount(ByVal value As Double)
        mdblDiscount = value
    End Sub

    Public Function GetTax() As Double
        Return mdblTax
    End Function

    Public Sub SetTax(ByVal value As Double)
        mdblTax = value
    End Sub

    Public Function GetItemCount() As Integer
        Return mintItemCount
    End Function

    Public Sub SetItemCount(ByVal value As Integer)
        mintItemCount = value
    End Sub

    Public Function GetNotes() As String
        Return mstrNotes
    End Function

    Public Sub SetNotes(ByVal value As String)
        mstrNotes = value
    End Sub

    Public Function GetContactInfo() As String
        Return mstrContactInfo
    End Function

    Public Sub SetContactInfo(ByVal value As String)
        mstrContactInfo = value
    End Sub

    Public Function GetCardHolder() As String
        Return mstrCardHolder
    End Function

    Public Sub SetCardHolder(ByVal value As String)
        mstrCardHolder = value
    End Sub

    Public Function GetIsPaid() As Boolean
        Return mblnIsPaid
    End Function

    Public Sub SetIsPaid(ByVal value As Boolean)
        mblnIsPaid = value
    End Sub

    Public Function GetIsCancelled() As Boolean
        Return mblnIsCancelled
    End Function

    Public Sub SetIsCancelled(ByVal value As Boolean)
        mblnIsCancelled = value
    End Sub

    Public Function GetMemo() As String
        Return mstrMemo
    End Function

    Public Sub SetMemo(ByVal value As String)
        mstrMemo = value
    End Sub

    Public Function GetDescription() As String
        Return mstrDescription
    End Function

    Public Sub SetDescription(ByVal value As String)
        mstrDescription = value
    End Sub

    Public Function GetSourceName() As String
        Return mstrSourceName
    End Function

    Public Sub SetSourceName(ByVal value As String)
        mstrSourceName = value
    End Sub

    Public Function GetDestinationName() As String
        Return mstrDestinationName
    End Function

    Public Sub SetDestinationName(ByVal value As String)
        mstrDestinationName = value
    End Sub

    Public Function GetAuthorization() As String
        Return mstrAuthorization
    End Function

    Public Sub SetAuthorization(ByVal value As String)
        mstrAuthorization = value
    End Sub

    Public Function GetIsRefunded() As Boolean
        Return mblnIsRefunded
    End Function

    Public Sub SetIsRefunded(ByVal value As Boolean)
        mblnIsRefunded = value
    End Sub

    Public Function GetCurrency() As String
        Return mstrCurrency
    End Function

    Public Sub SetCurrency(ByVal value As String)
        mstrCurrency = value
    End Sub

    Public Function GetCategoryId() As Integer
        Return mintCategoryId
    End Function

    Public Sub SetCategoryId(ByVal value As Integer)
        mintCategoryId = value
    End Sub

    Public Function GetDepartmentId() As Integer
        Return mintDepartmentId
    End Function

    Public Sub SetDepartmentId(ByVal value As Integer)
        mintDepartmentId = value
    End Sub

    Public Function GetProjectId() As Integer
        Return mintProjectId
    End Function

    Public Sub SetProjectId(ByVal value As Integer)
        mintProjectId = value
    End Sub

    Public Function GetCustomerId() As Integer
        Return mintCustomerId
    End Function

    Public Sub SetCustomerId(ByVal value As Integer)
        mintCustomerId = value
    End Sub

#End Region

#Region " General "

    ''' <summary>
    ''' The WHERE 1=2 condition matches no rows, so the select brings back only the column layout,
    ''' and the ORDER BY has no effect on the empty result. OrderNo then becomes the primary key, so
    ''' the DataTable rejects any later row with a duplicate or null OrderNo. Any failure goes to
    ''' HandleError and the table is left as filled.
    ''' </summary>
    Public Sub SetTablePrimaryKey(ByRef DataTbl1 As DataTable)
        Dim Keys(0) As DataColumn
        Dim strSQLSelect As String
        Try
            strSQLSelect = "SELECT * FROM tblSO_Order WHERE 1=2 order by OrderID Desc"
            DatabaseModule.FillDataTable(DataTbl1, strSQLSelect, Nothing, "")

            Keys(0) = DataTbl1.Columns("OrderNo")
            DataTbl1.PrimaryKey = Keys
        Catch ex As Exception
            AppState.HandleError("Error setting Orders Datatype", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Grid List "

    ''' <summary>
    ''' Rebuilds the grid's columns, runs spSO_SalesOrderSelect for mintInvoiceNumber, and writes
    ''' one grid row per reader row, or two when that row's EmailAddress value is True. It then
    ''' hides, formats, renames and sizes the columns, and colours rows by reseller values.
    ''' chkShowClosed changes only the arguments passed to the procedure.
    ''' </summary>
    Public Sub FillPaymentGrid(ByRef dgvList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal chkShowClosed As Boolean)
        Dim sdrData As SqlDataReader
        Dim strQuery As String = ""
        Dim intCount As Integer = 0
        Dim intCol As Integer
        Dim intRow As Integer = 0
        Dim strRowValue As String = ""
        Dim strTempValue As String = ""
        Dim sqlComm As New SqlCommand

        Try
            ' This must run before any cell is written, because every write below addresses a
            ' column by index from 0 to 30, and those columns exist only once EmptyGridList has
            ' added them.
            Call EmptyGridList(dgvList)
            With sqlComm
                ' The command is plain text built by joining strings. The invoice number is placed
                ' right after the procedure name, followed by a string-table piece.
                strQuery = "spSO_SalesOrderSelect " & mintInvoiceNumber & StringTable.GetString2(7852)
                ' With chkShowClosed False, one extra ", 0" is appended here and the next line
                ' appends another, giving two trailing ", 0" arguments. With chkShowClosed True,
                ' only the single ", 0" from the next line is added.
                If Not chkShowClosed Then
                    strQuery = strQuery & ", 0"
                End If
                strQuery = strQuery & ", 0"
                .CommandText = strQuery
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ' The reader holds the shared connection until it is closed, which is why it is
                ' closed after the loop and again in Finally.
                sdrData = .ExecuteReader
            End With

            ' intCount is the grid row index. It is kept apart from the reader because one reader
            ' row can produce two grid rows.
            intCount = 0
            Do While sdrData.Read
                With dgvList
                    .Rows.Add()
                    .Item(0, intCount).Value = sdrData("OrderNo")
                    ' A positive ResellerAmount turns the total into text with a marker. For
                    ' example, OrderTotal 150 with ResellerAmount 10 shows "150 *", while
                    ' ResellerAmount 0 leaves the value 150 as it is.
                    If sdrData("ResellerAmount") > 0 Then
                        .Item(1, intCount).Value = sdrData("OrderTotal") & " *"
                    Else
                        .Item(1, intCount).Value = sdrData("OrderTotal")
                    End If

                    strTempValue = ""
                    ' The gateway is called only when this column is not DBNull. A new ASIPG is
                    ' built for each such row from the AppState connection settings. The returned
                    ' CardNumber goes to column 17, GetTrailingCode of it to column 2, month,
                    ' separator and year to column 12, and the authentication code to column 3.
                    If Not IsDBNull(sdrData(StringTable.GetString2(7884))) Then
                        Dim clsGateway As New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                        Dim cardInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = clsGateway.GetPaymentID(sdrData(StringTable.GetString2(7888)), sdrData(StringTable.GetString2(7892)))
                        .Item(17, intCount).Value = cardInfo.CardNumber
                        .Item(2, intCount).Value = SalesHelpers.GetTrailingCode(cardInfo.CardNumber)
                        .Item(12, intCount).Value = cardInfo.ExpMonth & StringTable.GetString2(7896) & cardInfo.ExpYear
                        .Item(3, intCount).Value = cardInfo.AuthenticationCode
                        ' Setting these to Nothing only drops the references. Each row still
                        ' builds its own gateway object.
                        clsGateway = Nothing
                        cardInfo = Nothing
                    End If

                    .Item(4, intCount).Value = sdrData("BillFirstName")
                    .Item(5, intCount).Value = sdrData("BillLastName")
                    .Item(6, intCount).Value = sdrData("OrderDate")
                    .Item(7, intCount).Value = sdrData("CustomerNo")
                    .Item(8, intCount).Value = sdrData("CU_Company")
                    .Item(9, intCount).Value = sdrData("CurrencyFrom")
                    .Item(10, intCount).Value = sdrData("ExchangeRate")
                    .Item(11, intCount).Value = sdrData("SubValue")
                    .Item(13, intCount).Value = sdrData("OrderAmount")
                    .Item(14, intCount).Value = sdrData("Payments")
                    .Item(15, intCount).Value = sdrData("Balance")
                    .Item(16, intCount).Value = sdrData("ProductType")
                    .Item(18, intCount).Value = sdrData("Collected")
                    .Item(19, intCount).Value = sdrData("SO_Reseller")
                    .Item(20, intCount).Value = sdrData("ResellerAmount")
                    .Item(25, intCount).Value = sdrData("DontCollect")
                    .Item(26, intCount).Value = sdrData("Voided")
                    .Item(27, intCount).Value = sdrData("PaymentReference")
                    .Item(28, intCount).Value = sdrData("CardTypeID")
                    .Item(29, intCount).Value = sdrData("ExpirationDate")
                    .Item(30, intCount).Value = sdrData("EmailAddress")

                    ' The index moves on before the EmailAddress check, so a second row for the
                    ' same reader row lands at the next index.
                    intCount += 1

                    ' When EmailAddress compares equal to True, a second grid row is written for
                    ' the same reader row. Its card lookup reads different string-table columns,
                    ' and both rows are then struck through.
                    If sdrData("EmailAddress") = True Then
                        .Rows.Add()

                        If Not IsDBNull(sdrData(StringTable.GetString2(7988))) Then
                            Dim clsGateway As New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                            Dim cardInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = clsGateway.GetPaymentID(sdrData(StringTable.GetString2(7992)), sdrData(StringTable.GetString2(7996)))
                            .Item(17, intCount).Value = cardInfo.CardNumber
                            .Item(2, intCount).Value = SalesHelpers.GetTrailingCode(cardInfo.CardNumber)
                            .Item(12, intCount).Value = cardInfo.ExpMonth & StringTable.GetString2(8000) & cardInfo.ExpYear
                            .Item(3, intCount).Value = cardInfo.AuthenticationCode
                            clsGateway = Nothing
                            cardInfo = Nothing
                        End If

                        ' The second row repeats the order fields but never writes columns 25 to
                        ' 29. Columns 18 to 20 are read through string-table names instead of the
                        ' literal ones used for the first row.
                        .Item(0, intCount).Value = sdrData("OrderNo")
                        If sdrData("ResellerAmount") > 0 Then
                            .Item(1, intCount).Value = sdrData("OrderTotal") & " *"
                        Else
                            .Item(1, intCount).Value = sdrData("OrderTotal")
                        End If

                        .Item(4, intCount).Value = sdrData("BillFirstName")
                        .Item(5, intCount).Value = sdrData("BillLastName")
                        .Item(6, intCount).Value = sdrData("OrderDate")
                        .Item(7, intCount).Value = sdrData("CustomerNo")
                        .Item(8, intCount).Value = sdrData("CU_Company")
                        .Item(9, intCount).Value = sdrData("CurrencyFrom")
                        .Item(10, intCount).Value = sdrData("ExchangeRate")
                        .Item(11, intCount).Value = sdrData("SubValue")
                        .Item(13, intCount).Value = sdrData("OrderAmount")
                        .Item(14, intCount).Value = sdrData("Payments")
                        .Item(15, intCount).Value = sdrData("Balance")
                        .Item(16, intCount).Value = sdrData("ProductType")
                        .Item(18, intCount).Value = sdrData(StringTable.GetString2(8072))
                        .Item(19, intCount).Value = sdrData(StringTable.GetString2(8076))
                        .Item(20, intCount).Value = sdrData(StringTable.GetString2(8080))
                        .Item(30, intCount).Value = sdrData("EmailAddress")
                        ' At this point intCount - 1 is the first row of the pair and intCount is
                        ' the second. The first row is drawn gray and the second red.
                        .Rows(intCount - 1).DefaultCellStyle.Font = New Font(dgvList.Font, FontStyle.Strikeout)
                        .Rows(intCount).DefaultCellStyle.Font = New Font(dgvList.Font, FontStyle.Strikeout)

                        .Rows(intCount - 1).DefaultCellStyle.ForeColor = Color.Gray
                        .Rows(intCount).DefaultCellStyle.ForeColor = Color.Red

                        ' This moves the index past the second row so the next reader row starts
                        ' on a fresh grid row.
                        intCount += 1
                    End If

                End With

            Loop

            ' The reader is closed before the formatting passes. Those passes touch only the grid,
            ' so the shared connection is freed early.
            sdrData.Close()
            With dgvList
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List
                ' Column 20 and columns 12 to 29 are hidden. Column 30 stays visible until it is
                ' hidden further down.
                .Columns(20).Visible = False
                For intRow = 12 To 29
                    .Columns(intRow).Visible = False
                Next

                ' This pass finds columns by HeaderText. It runs before the headers are renamed
                ' below, so it matches the header texts EmptyGridList set from the string table,
                ' not the ones assigned later.
                For intRow = 0 To dgvList.RowCount - 1
                    strRowValue = ""
                    For intCol = 0 To dgvList.Columns.Count - 1

                        If dgvList.Columns(intCol).HeaderText = "Order Amount" Or dgvList.Columns(intCol).HeaderText = "Alloc. Amount" Then
                            ' Format replaces the cell's value with formatted text, so these cells
                            ' hold strings from here on.
                            dgvList.Rows(intRow).Cells(intCol).Value = Format(dgvList.Rows(intRow).Cells(intCol).Value, AppState.AmountFormat)
                        ElseIf dgvList.Columns(intCol).HeaderText = "Order Date" Then
                            dgvList.Rows(intRow).Cells(intCol).Value = Format(dgvList.Rows(intRow).Cells(intCol).Value, "dd-MM-yyyy")
                        ElseIf dgvList.Columns(intCol).HeaderText = "CU Company" Then
                            ' A DBNull company value is replaced with an empty string so the cell
                            ' shows blank text.
                            If IsDBNull(dgvList.Rows(intRow).Cells(intCol).Value) Then
                                dgvList.Rows(intRow).Cells(intCol).Value = ""
                            End If
                        End If

                    Next

                Next

                .Columns(0).Visible = True
                .Columns(30).Visible = False

                ' These headers overwrite the string-table ones by index. Any change to column
                ' order in EmptyGridList changes which data each header labels.
                .Columns(0).HeaderText = "Order No"
                .Columns(1).HeaderText = "Order Total"
                .Columns(2).HeaderText = "Status"
                .Columns(3).HeaderText = "First Name"
                .Columns(4).HeaderText = "Last Name"
                .Columns(5).HeaderText = "Order Date"
                .Columns(6).HeaderText = "Customer No"
                .Columns(7).HeaderText = "Company"
                .Columns(8).HeaderText = "Products"
                .Columns(9).HeaderText = "Payment Status"

                .Columns(11).HeaderText = "Country"


                .Columns(0).Width = 70
                .Columns(1).Width = 90
                .Columns(2).Width = 70
                .Columns(3).Width = 70
                .Columns(4).Width = 50
                .Columns(5).Width = 70
                .Columns(6).Width = 40
                .Columns(7).Width = 60
                .Columns(8).Width = 71
                .Columns(9).Width = 71
                .Columns(10).Width = 40
                ' The last visible column takes the width worked out by
                ' SalesHelpers.CalculateGridRemainingWidth from the grid, this column index and
                ' the value 9.
                .Columns(11).Width = SalesHelpers.CalculateGridRemainingWidth(dgvList, 11, 9)


                ' Columns 5, 8 and 9 are right-aligned and given AppState.AmountFormat. Cells that
                ' already hold formatted text are not changed by this Format setting.
                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With

                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With

                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With

                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                End With
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                ' A row turns blue when Val of column 19 is above zero and column 20 compares
                ' equal to False. Val gives 0 for text that does not start with a number. This
                ' assignment replaces any gray or red colour set earlier on the same row.
                For intRow = 0 To dgvList.RowCount - 1
                    If Val(.Item(19, intRow).Value) > 0 And .Item(20, intRow).Value = False Then
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.Blue
                    End If
                Next

                ' When IsCodeHidden is False, columns 6 to 8 are hidden and the last column is
                ' resized, using 30 in place of 9, to fill the freed space.
                If Not AppState.IsCodeHidden Then
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False
                    .Columns(8).Visible = False
                    .Columns(11).Width = SalesHelpers.CalculateGridRemainingWidth(dgvList, 11, 30)
                End If


            End With
        Catch ex As SqlException
            ' For SQL errors, the query text is passed to the handler along with the message.
            ' Other errors pass an empty string instead.
            Call AppState.HandleError("Error in fillList", ex.Message, strQuery)

        Catch ex As Exception
            Call AppState.HandleError("Error in fillList", ex.Message, "")
        Finally
            ' sdrData is still Nothing if the failure happened before ExecuteReader returned.
            ' Otherwise the reader is closed here if it is still open, even after an exception.
            If Not IsNothing(sdrData) Then
                If Not sdrData.IsClosed Then sdrData.Close()
                sdrData = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the rows before the columns and then adds 31 columns, whose names and header texts
    ''' come from the string table. The order of these calls fixes the indexes 0 to 30 that
    ''' FillPaymentGrid writes to.
    ''' </summary>
    Private Sub EmptyGridList(ByRef dgvList As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        With dgvList
            .Rows.Clear()
            .Columns.Clear()
            .Columns.Add(StringTable.GetString2(8160), StringTable.GetString2(8164))
            .Columns.Add(StringTable.GetString2(8168), StringTable.GetString2(8172))
            .Columns.Add(StringTable.GetString2(8176), StringTable.GetString2(8180))
            .Columns.Add(StringTable.GetString2(8184), StringTable.GetString2(8188))
            .Columns.Add(StringTable.GetString2(8192), StringTable.GetString2(8196))
            .Columns.Add(StringTable.GetString2(8200), StringTable.GetString2(8204))
            .Columns.Add(StringTable.GetString2(8208), StringTable.GetString2(8212))
            .Columns.Add(StringTable.GetString2(8216), StringTable.GetString2(8220))
            .Columns.Add(StringTable.GetString2(8224), StringTable.GetString2(8228))
            .Columns.Add(StringTable.GetString2(8232), StringTable.GetString2(8236))
            .Columns.Add(StringTable.GetString2(8240), StringTable.GetString2(8244))
            .Columns.Add(StringTable.GetString2(8248), StringTable.GetString2(8252))
            .Columns.Add(StringTable.GetString2(8256), StringTable.GetString2(8260))
            .Columns.Add(StringTable.GetString2(8264), StringTable.GetString2(8268))
            .Columns.Add(StringTable.GetString2(8272), StringTable.GetString2(8276))
            .Columns.Add(StringTable.GetString2(8280), StringTable.GetString2(8284))
            .Columns.Add(StringTable.GetString2(8288), StringTable.GetString2(8292))
            .Columns.Add(StringTable.GetString2(8296), StringTable.GetString2(8300))
            .Columns.Add(StringTable.GetString2(8304), StringTable.GetString2(8308))
            .Columns.Add(StringTable.GetString2(8312), StringTable.GetString2(8316))
            .Columns.Add(StringTable.GetString2(8320), StringTable.GetString2(8324))
            .Columns.Add(StringTable.GetString2(8328), StringTable.GetString2(8332))
            .Columns.Add(StringTable.GetString2(8336), StringTable.GetString2(8340))
            .Columns.Add(StringTable.GetString2(8344), StringTable.GetString2(8348))
            .Columns.Add(StringTable.GetString2(8352), StringTable.GetString2(8356))
            .Columns.Add(StringTable.GetString2(8360), StringTable.GetString2(8364))
            .Columns.Add(StringTable.GetString2(8368), StringTable.GetString2(8372))
            .Columns.Add(StringTable.GetString2(8376), StringTable.GetString2(8380))
            .Columns.Add(StringTable.GetString2(8384), StringTable.GetString2(8388))
            .Columns.Add(StringTable.GetString2(8392), StringTable.GetString2(8396))
            .Columns.Add(StringTable.GetString2(8400), StringTable.GetString2(8404))
        End With
    End Sub

#End Region

#Region " SQL Functions "

    ''' <summary>
    ''' Calls spSO_OrderUpdate for mstrReferenceCode with the new status, the module id, two
    ''' date-time texts, the shift, the card holder and optional customer and project ids. It
    ''' returns True only when the procedure ran and its output error code is zero.
    ''' </summary>
    Public Function UpdateStatus(ByVal intStatusID As Integer) As Boolean
        Dim sqlComm As SqlCommand = Nothing
        Dim intReturnValue As Integer
        Dim dtmDate As Date

        Try

            sqlComm = New SqlCommand

            With sqlComm
                .CommandText = "spSO_OrderUpdate"
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure

                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(8412), mstrReferenceCode)
                    .AddWithValue(StringTable.GetString2(8416), intStatusID)
                    .AddWithValue(StringTable.GetString2(8420), AppState.ClientModuleId)
                    ' With ShowParameters set, both date-time texts use the current time passed
                    ' through ApplyTimeOffset. Otherwise the raw current time is used.
                    If AppSettings.ShowParameters Then
                        ' The text is turned into a Date using the current culture, so
                        ' AppState.ReferenceDate and the AppState.ShortTimePattern time format must
                        ' combine into text that culture can parse.
                        dtmDate = AppState.ReferenceDate & StringTable.GetString2(8424) & Format(Now, AppState.ShortTimePattern)
                        dtmDate = AppState.ApplyTimeOffset(dtmDate)
                        .AddWithValue(StringTable.GetString2(8428), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & StringTable.GetString2(8432) & Format(dtmDate, AppState.TimeDisplayFormat))

                        ' The second date-time pairs today's date with the current time. The first
                        ' uses AppState.ReferenceDate, so the two differ whenever the reference
                        ' date is not today.
                        dtmDate = Now.Date & StringTable.GetString2(8436) & Format(Now, AppState.ShortTimePattern)
                        dtmDate = AppState.ApplyTimeOffset(dtmDate)
                        .AddWithValue(StringTable.GetString2(8440), DateFormatting.FormatDate(dtmDate, False, True, True) & StringTable.GetString2(8444) & Format(dtmDate, AppState.TimeDisplayFormat))
                    Else
                        ' On this branch the time part comes straight from Now and no offset is
                        ' applied.
                        .AddWithValue(StringTable.GetString2(8448), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & StringTable.GetString2(8452) & Format(Now, AppState.TimeDisplayFormat))
                        .AddWithValue(StringTable.GetString2(8456), DateFormatting.FormatDate(Now.Date, False, True, True) & StringTable.GetString2(8460) & Format(Now, AppState.TimeDisplayFormat))
                    End If

                    .AddWithValue(StringTable.GetString2(8464), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(8468), mstrCardHolder)
                    ' IIf evaluates both branches and returns Object, so the parameter holds
                    ' either the boxed id or DBNull. A value of 0 is sent as DBNull, and 7 is sent
                    ' as 7.
                    .AddWithValue(StringTable.GetString2(8472), IIf(mintCustomerId > 0, mintCustomerId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(8476), IIf(mintProjectId > 0, mintProjectId, DBNull.Value))

                    ' The output parameter starts at 0. The procedure's value replaces it once
                    ' ExecuteNonQuery returns.
                    .AddWithValue("@ErrorCode", 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                intReturnValue = .Parameters.Item(StringTable.GetString2(8484)).Value

                ' Any nonzero code is logged with Err.Source and the code itself, and False is
                ' returned without any exception being raised.
                If intReturnValue <> 0 Then
                    Call AppState.HandleError("Error in Save Order" & Err.Source, "Error Code:" & intReturnValue & StringTable.GetString2(8496), "Save Order SQL")
                    UpdateStatus = False
                    Exit Function
                End If

            End With
            UpdateStatus = True

        Catch ex As SqlException
            Call AppState.HandleError("Error in Save Order", ex.Message, "Save Order SQL")
            Return False

        Catch ex As Exception
            Call AppState.HandleError("Error in Save Order  function", ex.Message, "")
            Return False

        Finally
            ' Clearing the parameters releases the values that were added. This runs on success,
            ' on failure and on the early exit.
            If Not IsNothing(sqlComm) Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If

        End Try

    End Function

    Public Function InsertPaymentRecord() As Boolean
        Dim sqlComm As SqlCommand = Nothing
        Dim dtmOrderDate As Date

        Try
            sqlComm = New SqlCommand

            With sqlComm
                .CommandType = CommandType.StoredProcedure
                .CommandText = "spSO_SalesOrderInsert"
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(StringTable.GetString2(8520), AppSettings.ShowParameters)
                    .AddWithValue(StringTable.GetString2(8524), mstrReferenceCode)
                    .AddWithValue(StringTable.GetString2(8528), mintInvoiceNumber)
                    .AddWithValue(StringTable.GetString2(8532), mintStatusCode)
                    .AddWithValue(StringTable.GetString2(8536), AppState.ClientModuleId)
                    If AppSettings.ShowParameters Then
                        'Date plus Time
                        dtmOrderDate = Format(mdtmTransactionDate, AppState.dateFormat) & StringTable.GetString2(8540) & Format(Now, AppState.ShortTimePattern)
                        dtmOrderDate = AppState.ApplyTimeOffset(dtmOrderDate)

                        .AddWithValue(StringTable.GetString2(8544), DateFormatting.FormatDate(dtmOrderDate, False, True, True) & StringTable.GetString2(8548) & Format(dtmOrderDate, AppState.TimeDisplayFormat))
                    Else
                        ' Without ShowParameters, only the formatted transaction date is sent,
                        ' with no time part.
                        .AddWithValue(StringTable.GetString2(8552), DateFormatting.FormatDate(mdtmTransactionDate, False, True, True))
                    End If
                    .AddWithValue(StringTable.GetString2(8556), mstrCustomerName)
                    .AddWithValue(StringTable.GetString2(8560), mdblAmount)
                    .AddWithValue(StringTable.GetString2(8564), mintQuantity)
                    .AddWithValue(StringTable.GetString2(8568), mdblDiscount)
                    .AddWithValue(StringTable.GetString2(8572), mdblTax)
                    .AddWithValue(StringTable.GetString2(8576), mintItemCount)
                    .AddWithValue(StringTable.GetString2(8580), IIf(mintCategoryId > 0, mintCategoryId, DBNull.Value))
                    ' The Boolean flags are sent as 1 or 0 instead of True or False.
                    .AddWithValue(StringTable.GetString2(8584), IIf(mblnIsPaid, 1, 0))
                    .AddWithValue(StringTable.GetString2(8588), IIf(mblnIsCancelled, 1, 0))
                    .AddWithValue(StringTable.GetString2(8592), mstrMemo)
                    .AddWithValue(StringTable.GetString2(8596), AppState.ShiftId)
                    .AddWithValue(StringTable.GetString2(8600), IIf(mintDepartmentId > 0, mintDepartmentId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(8604), IIf(mintProjectId > 0, mintProjectId, DBNull.Value))
                    .AddWithValue(StringTable.GetString2(8608), IIf(mintCustomerId > 0, mintCustomerId, DBNull.Value))
                    ' The order id is sent only when it is positive, so a fresh record with the
                    ' default 0 sends DBNull.
                    .AddWithValue(StringTable.GetString2(8612), IIf(mintOrderId > 0, mintOrderId, DBNull.Value))

                    .AddWithValue("@ErrorCode", 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()
                ' The output value is an Object, so it is compared with 0 late-bound. A nonzero
                ' value is logged with that value, and the method returns False.
                If .Parameters.Item("@ErrorCode").Value <> 0 Then
                    Call AppState.HandleError(StringTable.GetString2(8624) & Err.Source, StringTable.GetString2(8628) & .Parameters.Item(StringTable.GetString2(8632)).Value, StringTable.GetString2(8636))
                    Return False
                End If
            End With

            Return True

        Catch ex As SqlException
            AppState.HandleError(StringTable.GetString2(8640), ex.Message, StringTable.GetString2(8644))
            Return False

        Catch ex As Exception
            AppState.HandleError("Error in Save Quote Module", ex.Message, "")
            Return False

        Finally
            If Not IsNothing(sqlComm) Then
                sqlComm.Parameters.Clear()
                sqlComm = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Builds the lookup query from string-table pieces around mintInvoiceNumber and passes it to
    ''' DatabaseModule.BindLookupControl, which fills cboList. Errors are logged along with the
    ''' query text.
    ''' </summary>
    Public Sub LoadInvoiceCombo(ByVal cboList As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        Dim strQuery As String = ""

        Try
            strQuery = StringTable.GetString2(8652) & mintInvoiceNumber & StringTable.GetString2(8656)
            DatabaseModule.BindLookupControl(strQuery, cboList, True, False)

        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(8660), ex.Message, strQuery)

        End Try
    End Sub

    ''' <summary>
    ''' Appends intID to a string-table query and returns the QueryString result converted to
    ''' Double. A failed query or conversion returns 0, which callers cannot tell apart from a real
    ''' zero amount.
    ''' </summary>
    Public Function ReadAmount(ByVal intID As Integer) As Double
        Dim strQuery As String = ""

        Try
            strQuery = StringTable.GetString2(8664) & intID
            Return DatabaseModule.QueryString(strQuery)

        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(8668), ex.Message, strQuery)
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Runs two single-value queries for mintInvoiceNumber and returns the first result minus the
    ''' second. Val reads leading digits and accepts only a period as the decimal point, so empty or
    ''' non-numeric results count as 0. For example, "250.00" and "100" give 150.
    ''' </summary>
    Public Function CalculateBalanceDifference() As Double
        Dim dblTotal As Double
        Dim dblPaid As Double
        Dim strQuery As String = ""

        dblTotal = 0
        dblPaid = 0

        Try
            strQuery = StringTable.GetString2(8672) & mintInvoiceNumber & StringTable.GetString2(8676)
            dblTotal = Val(DatabaseModule.QueryString(strQuery))

            strQuery = StringTable.GetString2(8680) & mintInvoiceNumber & StringTable.GetString2(8684)
            dblPaid = Val(DatabaseModule.QueryString(strQuery))

            Return dblTotal - dblPaid

        Catch ex As Exception
            AppState.HandleError(StringTable.GetString2(8688), ex.Message, strQuery)
            Return 0

        End Try
    End Function

    Public Function LoadPaymentTable(ByVal strQuoteID As String) As DataTable
        Dim sdaData As SqlDataAdapter
        Dim dtData As DataTable
        Dim strSQLSelect As String = ""

        Try
            strSQLSelect = "EXEC sprptSO_SalesOrderSelect @QuoteID;"

            dtData = New DataTable
            sdaData = New SqlDataAdapter(strSQLSelect, AppState.DbConnection)
            sdaData.SelectCommand.Parameters.AddWithValue("@QuoteID", strQuoteID)
            sdaData.Fill(dtData)

            Dim strCardNumber As String = "", strExpMonth As String = ""
            Dim strExpYear As String = "", strName As String = ""
            Dim cardInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = Nothing
            Dim intCount As Integer

            ' One gateway object is built before the loop and reused for every row that carries
            ' card data.
            Dim nobj As ZALDETIAPaymentGateway.ASIPG = New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)


            For intCount = 0 To dtData.Rows.Count - 1
                ' Only rows with HasCardInfo equal to 1 have their card columns overwritten. Other
                ' rows keep the values the procedure returned.
                If dtData.Rows(intCount).Item("HasCardInfo") = 1 Then

                    ' CreditCardID goes through Val, so an empty or non-numeric value becomes 0
                    ' before it is passed. The second argument is Nothing.
                    cardInfo = nobj.GetPaymentID(Val(dtData.Rows(intCount).Item("CreditCardID")), Nothing)

                    dtData.Rows(intCount).Item("CardNumber") = SalesHelpers.GetTrailingCode(cardInfo.CardNumber)
                    ' The three name parts are always joined with single spaces, so an empty
                    ' middle name leaves a double space, as in "A  B".
                    dtData.Rows(intCount).Item("CardName") = cardInfo.FirstName & " " & cardInfo.MiddleName & " " & cardInfo.LastName

                    ' Month and year are joined with a slash exactly as returned. For example,
                    ' month 7 and year 27 give "7/27".
                    dtData.Rows(intCount).Item("ExpirationDate") = cardInfo.ExpMonth & "/" & cardInfo.ExpYear

                End If
            Next

            ' The return value is captured before Finally runs, so setting dtData to Nothing there
            ' does not affect the table the caller receives.
            Return dtData

        Catch ex As Exception
            AppState.HandleError("Error in Sales Order Data Set", ex.Message, strSQLSelect)
            ' On any error the caller gets Nothing instead of an empty table and must check for it
            ' before using the result.
            Return Nothing

        Finally
            sdaData = Nothing
            dtData = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Runs a text command from the string table with mintStatusCode as its only parameter. It
    ''' returns the Boolean result boxed as Object: True once the command runs, False after any
    ''' logged error.
    ''' </summary>
    Public Function RemoveRecord() As Object
        Dim Sql As String = ""
        Dim cmdSQL As SqlCommand = Nothing

        Try
            Sql = StringTable.GetString2(8736)
            cmdSQL = New SqlCommand

            With cmdSQL
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Parameters.AddWithValue(StringTable.GetString2(8740), mintStatusCode)
                .ExecuteNonQuery()
            End With

            RemoveRecord = True

        Catch ex As SqlException
            Call AppState.HandleError("Error in SaveCustomerDiscount", ex.Message, Sql)
            RemoveRecord = False

        Catch ex As Exception
            Call AppState.HandleError("Error in SaveCustomerDiscount", ex.Message, "")
            RemoveRecord = False

        Finally
            ' Dispose runs on every path. The command is created before anything else that can
            ' fail in the Try block, so it already exists when Finally runs.
            cmdSQL.Dispose()
            cmdSQL = Nothing

        End Try
    End Function

#End Region

End Class
