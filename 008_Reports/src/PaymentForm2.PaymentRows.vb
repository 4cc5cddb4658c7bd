' Holds the payment form's get/set accessors, the entry point that opens it as a modal dialog, and
' the routine that fills the dgAmtPaid grid with payment rows. ShowPaymentForm stores a
' transaction value in _cardNumber, a row number in _branchId and the `by` value in _memo, then
' shows the form modally. LoadPaymentRows passes _branchId to _paymentRecord.LoadRecordTable,
' rebuilds the grid's columns and copies each record into it. It looks up card details through an
' ASIPG gateway object when a record carries an ID. A record flagged in column 31 produces two
' struck-out grid rows instead of one.
#Region "Imports"
Imports ZALDETIAPaymentGateway
#End Region

Partial Public Class PaymentForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Declared WithEvents so that any handler using a Handles clause on these menus and the button
    ''' is attached whenever a control is assigned to the field.
    ''' </summary>
    Friend WithEvents cmsAddOflinePayment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsOfflinePayment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsCreditCardRefund As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsCreditCardRefund As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCCAuthToSale As ComponentFactory.Krypton.Toolkit.KryptonButton

#Region "Variables"
#End Region

#Region "Getters/Setters "
    ''' <summary>
    ''' The public accessor names differ from their backing fields. This pair reads and writes
    ''' _currencyCode, and so does any other code that uses that field.
    ''' </summary>
    Public Function GetCustomerName() As String
        Return _currencyCode
    End Function

    Public Sub SetCustomerName(ByVal Value As String)
        _currencyCode = Value
    End Sub

    ''' <summary>
    ''' Plain accessors over the form's fields; nothing is checked or converted on the way in or
    ''' out.
    ''' </summary>
    Public Function GetAmountDue() As Double
        Return _amountDue
    End Function

    Public Sub SetAmountDue(ByVal Value As Double)
        _amountDue = Value
    End Sub

    Public Function GetAmountPaid() As Double
        Return _amountPaid
    End Function

    Public Sub SetAmountPaid(ByVal Value As Double)
        _amountPaid = Value
    End Sub

    Public Function GetItemCount() As Integer
        Return _itemCount
    End Function

    Public Sub SetItemCount(ByVal Value As Integer)
        _itemCount = Value
    End Sub

    ''' <summary>
    ''' Reads and writes _authorizeNo, not a field with a matching name.
    ''' </summary>
    Public Function GetReferenceNumber() As String
        Return _authorizeNo
    End Function

    Public Sub SetReferenceNumber(ByVal Value As String)
        _authorizeNo = Value
    End Sub

    ''' <summary>
    ''' Reads and writes _cardType.
    ''' </summary>
    Public Function GetPayerName() As String
        Return _cardType
    End Function

    Public Sub SetPayerName(ByVal Value As String)
        _cardType = Value
    End Sub

    ''' <summary>
    ''' Reads and writes _swipeData.
    ''' </summary>
    Public Function GetTransactionNote() As String
        Return _swipeData
    End Function

    Public Sub SetTransactionNote(ByVal Value As String)
        _swipeData = Value
    End Sub

    ''' <summary>
    ''' Reads and writes _currencySign.
    ''' </summary>
    Public Function GetDescription() As String
        Return _currencySign
    End Function

    Public Sub SetDescription(ByVal Value As String)
        _currencySign = Value
    End Sub

    ''' <summary>
    ''' Reads and writes _pendingCount, so a value set here is what GetStatusCode later returns.
    ''' </summary>
    Public Function GetStatusCode() As Integer
        Return _pendingCount
    End Function

    Public Sub SetStatusCode(ByVal Value As Integer)
        _pendingCount = Value
    End Sub
#End Region

    ''' <summary>
    ''' Records which transaction and record row the form should work on, then blocks until the user
    ''' closes the dialog. The three fields are set before ShowDialog so that code running while the
    ''' form is open can read them.
    ''' </summary>
    Public Sub ShowPaymentForm(ByVal strTranNum As String, ByVal intRow As Integer, ByVal by As String)

        Try
            ' The comparison ignores case through UCase on both sides. If `by` matches the current
            ' device location, _memo is cleared. Any other value, including an empty string, is
            ' stored as is. For example, if both values are the same word in different cases,
            ' _memo becomes "".
            If UCase(by) = UCase(AppState.DeviceLocation) Then
                _memo = ""
            Else
                _memo = by
            End If

            _cardNumber = strTranNum
            ' _branchId is the key that LoadPaymentRows passes to LoadRecordTable, so it must be
            ' set before the rows are loaded.
            _branchId = intRow

            Me.ShowDialog()
        Catch ex As Exception
            ' Any exception, including one raised while the dialog is open, is reported through
            ' AppState.HandleError instead of being passed to the caller.
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(140548), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds dgAmtPaid from scratch. The old columns are removed and 43 columns are added
    ''' (indices 0 to 42). Each source record then adds one or two grid rows, and
    ''' ConfigureAmtPaidGrid runs once filling is done.
    ''' </summary>
    Private Sub LoadPaymentRows()
        Dim dgo As ASIPG
        Try
            ' _isLoaded stays False for the whole rebuild and becomes True only after the last row
            ' is added. If an exception occurs, it is left False.
            _isLoaded = False

            _amountRows = New DataTable
            _amountRows.Clear()
            ' LoadRecordTable fills the fresh table for the record number in _branchId. The third
            ' argument is passed as False here.
            _paymentRecord.LoadRecordTable(_branchId, _amountRows, False)

            ''DataGridView Columns
            dgAmtPaid.Columns.Clear()
            ' The grid's column order must match the DataTable's column positions, because the
            ' copy below maps source item N to grid column N by index. Inserting or reordering a
            ' column here shifts every later assignment.
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140552), Resources2.StringTable.GetString2(140556)) ''TranNum
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140560), Resources2.StringTable.GetString2(140564)) ''Line Num
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140568), Resources2.StringTable.GetString2(140572)) ''Sequence
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140576), Resources2.StringTable.GetString2(140580)) ''Serial Num
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140584), Resources2.StringTable.GetString2(140588)) ''Payment Source
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140592), Resources2.StringTable.GetString2(140596)) ''Payer
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140600), Resources2.StringTable.GetString2(140604)) ''Description/Type
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140608), Resources2.StringTable.GetString2(140612)) ''Patient Name
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140616), Resources2.StringTable.GetString2(140620)) ''Account Num
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140624), Resources2.StringTable.GetString2(140628)) ''Authorization Number
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140632), Resources2.StringTable.GetString2(140636)) ''Check Number
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140640), Resources2.StringTable.GetString2(140644)) ''Check Date
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140648), Resources2.StringTable.GetString2(140652)) ''Check Submitted EDI
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140656), Resources2.StringTable.GetString2(140660)) ''Check EFT
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140664), Resources2.StringTable.GetString2(140668)) ''Bank Name
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140672), Resources2.StringTable.GetString2(140676)) ''Payment Amount
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140680), Resources2.StringTable.GetString2(140684)) ''Status
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140688), Resources2.StringTable.GetString2(140692)) ''Payment Code
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140696), Resources2.StringTable.GetString2(140700)) ''Checking Account
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140704), Resources2.StringTable.GetString2(140708)) ''Credit Card Number
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140712), Resources2.StringTable.GetString2(140716)) ''Credit Card Expiration
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140720), Resources2.StringTable.GetString2(140724)) ''Aging Dt
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140728), Resources2.StringTable.GetString2(140732)) ''Pl ID
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140736), Resources2.StringTable.GetString2(140740)) ''Comment
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140744), Resources2.StringTable.GetString2(140748)) ''Deposit Date
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140752), Resources2.StringTable.GetString2(140756)) ''Previous Pay
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140760), Resources2.StringTable.GetString2(140764)) ''EOB #
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140768), Resources2.StringTable.GetString2(140772)) ''EOB Date
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140776), Resources2.StringTable.GetString2(140780)) ''Denial Code
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140784), Resources2.StringTable.GetString2(140788)) ''ICD Code
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140792), Resources2.StringTable.GetString2(140796)) ''Denial Description
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140800), Resources2.StringTable.GetString2(140804)) ''Pre Pay
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140808), Resources2.StringTable.GetString2(140812)) ''Adjust Against
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140816), Resources2.StringTable.GetString2(140820))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140824), Resources2.StringTable.GetString2(140828))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140832), Resources2.StringTable.GetString2(140836))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140840), Resources2.StringTable.GetString2(140844))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140848), Resources2.StringTable.GetString2(140852))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140856), Resources2.StringTable.GetString2(140860))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140864), Resources2.StringTable.GetString2(140868))
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140872), Resources2.StringTable.GetString2(140876)) ''Cyber Source Request ID
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140880), Resources2.StringTable.GetString2(140884)) ''Cyber Source Request Token
            dgAmtPaid.Columns.Add(Resources2.StringTable.GetString2(140888), Resources2.StringTable.GetString2(140892)) ''Letter Template ID

            ' With no records, the gateway object is never created and no rows are added. The grid
            ' still keeps its columns, and ConfigureAmtPaidGrid still runs.
            If _amountRows.Rows.Count > 0 Then

                ' br is the grid row index. It is kept separate from the source row index because
                ' flagged records add an extra grid row. For example, with two records where only
                ' the first is flagged, grid rows 0 and 1 come from record 0, row 2 comes from
                ' record 1, and br ends at 3.
                Dim br As Integer = 0
                ' One ASIPG instance, built from the connection settings in AppState, serves every
                ' lookup in the loop. It is released in the Finally block.
                dgo = New ASIPG(AppState.GatewayAddress, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                Dim dgp As ASIPG.PaymentIDResponse
                With dgAmtPaid
                    For row As Integer = 0 To _amountRows.Rows.Count - 1
                        .Rows.Add()
                        .Item(0, br).Value = _amountRows.Rows(row).Item(0)
                        .Item(1, br).Value = _amountRows.Rows(row).Item(1)
                        .Item(2, br).Value = _amountRows.Rows(row).Item(2)
                        .Item(3, br).Value = _amountRows.Rows(row).Item(3)
                        .Item(4, br).Value = _amountRows.Rows(row).Item(4)
                        .Item(5, br).Value = _amountRows.Rows(row).Item(5)

                        ' Val turns the column 39 value into a number. When it is positive, a
                        ' string-table suffix is added to the column 6 text. Otherwise the value
                        ' is copied unchanged.
                        If Val(_amountRows.Rows(row).Item(39)) > 0 Then
                            .Item(6, br).Value = _amountRows.Rows(row).Item(6) & Resources2.StringTable.GetString2(140896)
                        Else
                            .Item(6, br).Value = _amountRows.Rows(row).Item(6)
                        End If

                        .Item(7, br).Value = _amountRows.Rows(row).Item(7)
                        .Item(29, br).Value = _amountRows.Rows(row).Item(29)
                        ' A positive column 34 value triggers a gateway lookup, keyed by columns
                        ' 34 and 36, for the card data. Otherwise the card-number, authorization
                        ' and expiry cells are set to empty strings.
                        If _amountRows.Rows(row).Item(34) > 0 Then
                            dgp = dgo.GetPaymentID(_amountRows.Rows(row).Item(34), _amountRows.Rows(row).Item(36))
                            ' Column 8 shows only what GetTrailingCode extracts from the card
                            ' number, while column 30 receives the full value returned by the
                            ' gateway.
                            .Item(8, br).Value = SalesHelpers.GetTrailingCode(dgp.CardNumber)
                            .Item(30, br).Value = dgp.CardNumber
                            .Item(9, br).Value = dgp.AuthenticationCode
                            ' The expiry is written as month, a string-table separator, then year.
                            .Item(18, br).Value = dgp.ExpMonth & Resources2.StringTable.GetString2(140900) & dgp.ExpYear
                            ' This overwrites the column 5 value copied earlier from the record.
                            ' The name is built as first name, separator, then the middle name
                            ' with its own separator only when one is present, then last name.
                            .Item(5, br).Value = dgp.FirstName & Resources2.StringTable.GetString2(140904) & IIf(dgp.MiddleName.Length > 0, dgp.MiddleName & Resources2.StringTable.GetString2(140908), "") & dgp.LastName
                        Else
                            .Item(8, br).Value = ""
                            .Item(9, br).Value = ""
                            .Item(18, br).Value = ""
                        End If
                        ' Columns 32, 33, 37 and 38 are not copied onto this first row. Columns 37
                        ' and 38 are filled only on the extra row below.
                        .Item(10, br).Value = _amountRows.Rows(row).Item(10)
                        .Item(11, br).Value = _amountRows.Rows(row).Item(11)
                        .Item(12, br).Value = _amountRows.Rows(row).Item(12)
                        .Item(13, br).Value = _amountRows.Rows(row).Item(13)
                        .Item(14, br).Value = _amountRows.Rows(row).Item(14)
                        .Item(15, br).Value = _amountRows.Rows(row).Item(15)
                        .Item(16, br).Value = _amountRows.Rows(row).Item(16)
                        .Item(17, br).Value = _amountRows.Rows(row).Item(17)
                        .Item(19, br).Value = _amountRows.Rows(row).Item(19)
                        .Item(20, br).Value = _amountRows.Rows(row).Item(20)
                        .Item(21, br).Value = _amountRows.Rows(row).Item(21)
                        .Item(22, br).Value = _amountRows.Rows(row).Item(22)
                        .Item(23, br).Value = _amountRows.Rows(row).Item(23)
                        .Item(24, br).Value = _amountRows.Rows(row).Item(24)
                        .Item(25, br).Value = _amountRows.Rows(row).Item(25)
                        .Item(26, br).Value = _amountRows.Rows(row).Item(26)
                        .Item(27, br).Value = _amountRows.Rows(row).Item(27)
                        .Item(28, br).Value = _amountRows.Rows(row).Item(28)
                        .Item(31, br).Value = _amountRows.Rows(row).Item(31)
                        .Item(34, br).Value = _amountRows.Rows(row).Item(34)
                        .Item(35, br).Value = _amountRows.Rows(row).Item(35)
                        .Item(36, br).Value = _amountRows.Rows(row).Item(36)
                        .Item(39, br).Value = _amountRows.Rows(row).Item(39)
                        .Item(40, br).Value = _amountRows.Rows(row).Item(40)
                        .Item(41, br).Value = _amountRows.Rows(row).Item(41)
                        .Item(42, br).Value = _amountRows.Rows(row).Item(42)

                        ' br moves to the next free grid row before the column 31 check, so when
                        ' the extra row is added it lands at index br. The row just filled is then
                        ' at br - 1.
                        br = br + 1
                        ' A record whose column 31 is True gets a second grid row built from the
                        ' same record. Both rows are then struck through.
                        If _amountRows.Rows(row).Item(31) = True Then
                            dgAmtPaid.Rows.Add()
                            .Item(0, br).Value = _amountRows.Rows(row).Item(0)
                            .Item(1, br).Value = _amountRows.Rows(row).Item(1)
                            .Item(2, br).Value = _amountRows.Rows(row).Item(2)
                            ' Column 3 of the extra row comes from source column 33, not from
                            ' column 3 as on the first row.
                            .Item(3, br).Value = _amountRows.Rows(row).Item(33)
                            .Item(4, br).Value = _amountRows.Rows(row).Item(4)
                            .Item(5, br).Value = _amountRows.Rows(row).Item(5)
                            .Item(6, br).Value = _amountRows.Rows(row).Item(6)

                            ' The lookup uses column 38 as its second key instead of column 36.
                            ' Column 5 is not replaced with the looked-up name on this row.
                            If _amountRows.Rows(row).Item(34) > 0 Then
                                dgp = dgo.GetPaymentID(_amountRows.Rows(row).Item(34), _amountRows.Rows(row).Item(38))
                                .Item(30, br).Value = dgp.CardNumber
                                .Item(8, br).Value = SalesHelpers.GetTrailingCode(dgp.CardNumber)
                                .Item(9, br).Value = dgp.AuthenticationCode
                                .Item(18, br).Value = dgp.ExpMonth & Resources2.StringTable.GetString2(140912) & dgp.ExpYear
                            Else
                                .Item(8, br).Value = ""
                                .Item(9, br).Value = ""
                                .Item(18, br).Value = ""
                            End If
                            .Item(10, br).Value = _amountRows.Rows(row).Item(10)
                            ' On the reversal row, columns 11 and 14 become text. Format is
                            ' applied with AppState.AmountFormat as the pattern and wrapped in
                            ' string-table text, while the original row keeps the raw values.
                            .Item(11, br).Value = Resources2.StringTable.GetString2(140916) & Format(_amountRows.Rows(row).Item(11), AppState.AmountFormat) & Resources2.StringTable.GetString2(140920)
                            .Item(12, br).Value = _amountRows.Rows(row).Item(12)
                            .Item(13, br).Value = _amountRows.Rows(row).Item(13)
                            .Item(14, br).Value = Resources2.StringTable.GetString2(140924) & Format(_amountRows.Rows(row).Item(14), AppState.AmountFormat) & Resources2.StringTable.GetString2(140928)
                            .Item(15, br).Value = _amountRows.Rows(row).Item(15)
                            ' Column 16 of the extra row comes from source column 32.
                            .Item(16, br).Value = _amountRows.Rows(row).Item(32)
                            .Item(17, br).Value = _amountRows.Rows(row).Item(17)
                            .Item(19, br).Value = _amountRows.Rows(row).Item(19)
                            ' Column 20 is normalised to a Boolean on this row. It is True when
                            ' the source value equals the string-table text or is True, and False
                            ' in every other case. The first row copies the raw value instead.
                            If _amountRows.Rows(row).Item(20) = Resources2.StringTable.GetString2(140932) Then
                                .Item(20, br).Value = True
                            ElseIf _amountRows.Rows(row).Item(20) = True Then
                                .Item(20, br).Value = True
                            Else
                                .Item(20, br).Value = False
                            End If
                            .Item(21, br).Value = _amountRows.Rows(row).Item(21)
                            .Item(22, br).Value = _amountRows.Rows(row).Item(22)
                            .Item(23, br).Value = _amountRows.Rows(row).Item(23)
                            .Item(24, br).Value = _amountRows.Rows(row).Item(24)
                            .Item(25, br).Value = _amountRows.Rows(row).Item(25)
                            .Item(26, br).Value = _amountRows.Rows(row).Item(26)
                            .Item(27, br).Value = _amountRows.Rows(row).Item(27)
                            .Item(28, br).Value = _amountRows.Rows(row).Item(28)
                            .Item(31, br).Value = _amountRows.Rows(row).Item(31)
                            ' This row sets columns 37 and 38, which the first row leaves unset.
                            ' It also leaves columns 34 to 36, 41 and 42 unset, which the first
                            ' row fills.
                            .Item(37, br).Value = _amountRows.Rows(row).Item(37)
                            .Item(38, br).Value = _amountRows.Rows(row).Item(38)
                            .Item(39, br).Value = _amountRows.Rows(row).Item(39)
                            .Item(40, br).Value = _amountRows.Rows(row).Item(40)
                            ' Both rows of the pair get a new strikeout font based on the grid's
                            ' font. The row from the first pass is coloured gray and the extra row
                            ' red.
                            dgAmtPaid.Rows(br - 1).DefaultCellStyle.Font = New Font(dgAmtPaid.Font, FontStyle.Strikeout)
                            dgAmtPaid.Rows(br).DefaultCellStyle.Font = New Font(dgAmtPaid.Font, FontStyle.Strikeout)
                            dgAmtPaid.Rows(br - 1).DefaultCellStyle.ForeColor = Color.Gray
                            dgAmtPaid.Rows(br).DefaultCellStyle.ForeColor = Color.Red
                            ' Moves br past the extra row so that the next record starts on a
                            ' fresh grid row.
                            br = br + 1
                        End If
                    Next
                End With
            End If

            _isLoaded = True
            ' Runs only when no exception escaped the fill, and after _isLoaded is set to True.
            ConfigureAmtPaidGrid()

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(140936), ex.Message, "")
        Finally
            ' Clears the gateway reference whether or not filling succeeded. When no records were
            ' found, it was never assigned.
            dgo = Nothing
        End Try

    End Sub

End Class
