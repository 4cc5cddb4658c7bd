' Holds the values of one priced entry in plain properties and moves entry data between the
' database and the user interface over the shared AppState.DbConnection. Save and SaveSummary bind
' the current field values as named parameters to statements taken from Resources2.StringTable, so
' the fields must be set before either is called. SaveSummary also adds one extra parameter chosen
' from Kind and the Level values. InsertNote and BindGrid work from a ticket string, and LoadTable
' fills a caller's DataTable. BuildSchedule splits a quantity into priced lines against tariff
' steps and already-paid units, then totals and taxes them. Each method sends exceptions to
' AppState.HandleError instead of letting them reach the caller.
Imports ComponentFactory.Krypton.Toolkit

Public Class Contract
#Region " Fields "
    ''' <summary>
    ''' holds module message prefix for class
    ''' </summary>
    ''' <remarks></remarks>
    Private _messagePrefix As String = Resources2.StringTable.GetString2(36828)

    ''' <summary>
    ''' Date part for both writes: Save joins it with a time of day, while SaveSummary sends only
    ''' its formatted date.
    ''' </summary>
    Private _date As DateTime

    Private _code As String

    Private _notes As String

    Private _quantity As Integer

    Private _basePrice As Double

    Private _taxRate As Double

    Private _discount As Double

    Private _surcharge As Double

    ''' <summary>
    ''' Save and SaveSummary send this and the other Boolean flags as 1 or 0, never as Boolean
    ''' values.
    ''' </summary>
    Private _isTaxed As Boolean

    Private _isRounded As Boolean

    Private _balance As Double

    Private _reference As String

    Private _isPaid As Boolean

    Private _units As Integer

    ''' <summary>
    ''' Save and SaveSummary send this only when it is positive. Zero or a negative value goes out
    ''' as DBNull, so 0 becomes NULL while 3 stays 3.
    ''' </summary>
    Private _periodStart As Integer

    ''' <summary>
    ''' Same rule as the period start: only a positive value is sent, and anything else becomes
    ''' DBNull.
    ''' </summary>
    Private _periodEnd As Integer

    Private _flagged As Boolean

    ''' <summary>
    ''' Read only by SaveSummary, which compares it with -1 for Kind 0, 1 and 4 to choose a
    ''' parameter. It is never written to the database directly.
    ''' </summary>
    Private _level1 As Integer

    ''' <summary>
    ''' Steers the parameter choice for Kind 0, 1, 4 and 2. SaveSummary also sends it on its own
    ''' when positive, so -1 and 0 both go out as DBNull.
    ''' </summary>
    Private _level2 As Integer

    ''' <summary>
    ''' Compared with -1 only for Kind 2 and 3 in SaveSummary, and never sent itself.
    ''' </summary>
    Private _level3 As Integer

    ''' <summary>
    ''' SaveSummary writes nothing while this is 0, so it must be set before that call. Save ignores
    ''' it.
    ''' </summary>
    Private _sequence As Integer

    Private _comment As String

    ''' <summary>
    ''' Selects the parameter branch in SaveSummary: 0, 1 and 4 share one branch, 2 and 3 each have
    ''' their own, and any other value adds none. Both Save and SaveSummary also send it as a plain
    ''' value.
    ''' </summary>
    Private _kind As Integer
#End Region


#Region " Properties "
    ''' <summary>
    ''' Besides being stored, this value decides which selector parameter SaveSummary adds.
    ''' </summary>
    Public Property Kind() As Integer
        Get
            Return _kind
        End Get
        Set(ByVal value As Integer)
            _kind = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets are needed because Date is a Visual Basic keyword; callers still write .Date.
    ''' </summary>
    Public Property [Date]() As DateTime
        Get
            Return _date
        End Get
        Set(ByVal value As DateTime)
            _date = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _notes
        End Get
        Set(ByVal value As String)
            _notes = value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _quantity
        End Get
        Set(ByVal value As Integer)
            _quantity = value
        End Set
    End Property

    Public Property BasePrice() As Double
        Get
            Return _basePrice
        End Get
        Set(ByVal value As Double)
            _basePrice = value
        End Set
    End Property

    Public Property TaxRate() As Double
        Get
            Return _taxRate
        End Get
        Set(ByVal value As Double)
            _taxRate = value
        End Set
    End Property

    Public Property Discount() As Double
        Get
            Return _discount
        End Get
        Set(ByVal value As Double)
            _discount = value
        End Set
    End Property

    Public Property Surcharge() As Double
        Get
            Return _surcharge
        End Get
        Set(ByVal value As Double)
            _surcharge = value
        End Set
    End Property

    Public Property IsTaxed() As Boolean
        Get
            Return _isTaxed
        End Get
        Set(ByVal value As Boolean)
            _isTaxed = value
        End Set
    End Property

    Public Property IsRounded() As Boolean
        Get
            Return _isRounded
        End Get
        Set(ByVal value As Boolean)
            _isRounded = value
        End Set
    End Property

    Public Property Balance() As Double
        Get
            Return _balance
        End Get
        Set(ByVal value As Double)
            _balance = value
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return _reference
        End Get
        Set(ByVal value As String)
            _reference = value
        End Set
    End Property

    Public Property IsPaid() As Boolean
        Get
            Return _isPaid
        End Get
        Set(ByVal value As Boolean)
            _isPaid = value
        End Set
    End Property

    Public Property Units() As Integer
        Get
            Return _units
        End Get
        Set(ByVal value As Integer)
            _units = value
        End Set
    End Property

    Public Property PeriodStart() As Integer
        Get
            Return _periodStart
        End Get
        Set(ByVal value As Integer)
            _periodStart = value
        End Set
    End Property

    Public Property PeriodEnd() As Integer
        Get
            Return _periodEnd
        End Get
        Set(ByVal value As Integer)
            _periodEnd = value
        End Set
    End Property

    Public Property Flagged() As Boolean
        Get
            Return _flagged
        End Get
        Set(ByVal value As Boolean)
            _flagged = value
        End Set
    End Property

    Public Property Level1() As Integer
        Get
            Return _level1
        End Get
        Set(ByVal value As Integer)
            _level1 = value
        End Set
    End Property

    Public Property Level2() As Integer
        Get
            Return _level2
        End Get
        Set(ByVal value As Integer)
            _level2 = value
        End Set
    End Property

    Public Property Level3() As Integer
        Get
            Return _level3
        End Get
        Set(ByVal value As Integer)
            _level3 = value
        End Set
    End Property

    Public Property Sequence() As Integer
        Get
            Return _sequence
        End Get
        Set(ByVal value As Integer)
            _sequence = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return _comment
        End Get
        Set(ByVal value As String)
            _comment = value
        End Set
    End Property

#End Region

#Region " Application Methods "
    ''' <summary>
    ''' stores user notes for the given ticket
    ''' </summary>
    ''' <param name="ticketToModify">ticket to work with</param>
    ''' <param name="paymentNotes">user notes</param>
    ''' <remarks></remarks>
    Public Sub InsertNote(ByVal ticketToModify As String, ByVal paymentNotes As String)
        ' Declared outside the Try so the SqlException handler can report the exact statement text
        ' that failed.
        Dim sqlStatementFor As String = ""

        Dim sqlCommand As SqlClient.SqlCommand = Nothing

        Try
            ' The ticket is spliced into the statement text between two string-table pieces, with
            ' each single quote doubled, so a ticket such as A'1 is written as A''1 inside the
            ' literal. The notes go through a parameter instead.
            sqlStatementFor = Resources2.StringTable.GetString2(36832) & Replace(ticketToModify, "'", "''") & Resources2.StringTable.GetString2(36836)

            sqlCommand = New SqlClient.SqlCommand
            With sqlCommand
                .CommandText = sqlStatementFor
                .CommandType = CommandType.Text
                ' The command does not open the shared connection itself. If the connection is
                ' closed, ExecuteNonQuery throws InvalidOperationException, which lands in the
                ' general handler below.
                .Connection = AppState.DbConnection

                'clear 
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(36840), paymentNotes)
                ' The returned row count is discarded, so a ticket that matches no row passes
                ' without any report.
                .ExecuteNonQuery()
            End With

        Catch sqlEx As SqlClient.SqlException
            ' This handler must stay ahead of the general one because Catch clauses are tried in
            ' order. Only this one forwards the statement text to HandleError.
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(36844), sqlEx.Message, sqlStatementFor)

        Catch ex As Exception
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(36848), ex.Message, String.Empty)

        Finally
            If sqlCommand IsNot Nothing Then
                sqlCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' inserts a row in the DB with the values of this instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()
        ' Receives a string built from _date and a time text. The assignment converts it
        ' implicitly, and a combination that cannot be parsed throws and ends in the general
        ' handler.
        Dim dataTemp As DateTime
        Dim sqlStatement As String = ""

        Dim sqlhead As SqlClient.SqlCommand = Nothing

        Try
            ' The statement text comes whole from the string table. Every value, including the
            ' time stamp, is bound as a named parameter.
            sqlStatement = Resources2.StringTable.GetString2(36852)

            sqlhead = New SqlClient.SqlCommand
            With sqlhead
                .CommandText = sqlStatement
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                'clear parameters
                With .Parameters
                    .Clear()

                    ' IIf evaluates both branches and returns Object, so a positive period is sent
                    ' as its Integer and zero or less as DBNull.
                    .AddWithValue(Resources2.StringTable.GetString2(36856), IIf(Me._periodStart > 0, Me._periodStart, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(36860), IIf(Me._periodEnd > 0, Me._periodEnd, DBNull.Value))
                    ' The module id is taken from AppState at call time, not from a field of this
                    ' instance.
                    .AddWithValue(Resources2.StringTable.GetString2(36864), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(36868), Me._units)
                    .AddWithValue(Resources2.StringTable.GetString2(36872), Me._quantity)
                    .AddWithValue(Resources2.StringTable.GetString2(36876), Me._basePrice)
                    .AddWithValue(Resources2.StringTable.GetString2(36880), Me._taxRate)
                    .AddWithValue(Resources2.StringTable.GetString2(36884), Me._discount)
                    .AddWithValue(Resources2.StringTable.GetString2(36888), Me._surcharge)

                    ' With ShowParameters on, the stored moment is _date plus the current short
                    ' time, shifted by AppState.ApplyTimeOffset. Otherwise the time of day is the
                    ' unshifted current clock.
                    If AppSettings.ShowParameters Then
                        dataTemp = Me._date & Resources2.StringTable.GetString2(36892) & Format(Now, AppState.ShortTimePattern)
                        dataTemp = AppState.ApplyTimeOffset(dataTemp)

                        ' If the shifted moment has a later formatted date than
                        ' AppState.ReferenceDate, the date is reset to _date while the shifted
                        ' time of day is kept. For example, with _date equal to the reference
                        ' date, an offset that moves 23:30 past midnight keeps the new clock time
                        ' on the original date.
                        If DateFormatting.FormatDate(CStr(dataTemp), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                            dataTemp = Me._date & Resources2.StringTable.GetString2(36896) & Format(dataTemp, AppState.ShortTimePattern)
                        End If
                        ' The value is the formatted date, a string-table separator, and the time
                        ' in AppState.TimeDisplayFormat.
                        .AddWithValue(Resources2.StringTable.GetString2(36900), DateFormatting.FormatDate(CStr(dataTemp), False, True, True) & Resources2.StringTable.GetString2(36904) & Format(dataTemp, AppState.TimeDisplayFormat))
                    Else
                        ' Hour, minute and second are concatenated as plain integers without zero
                        ' padding, so 9:05:03 is sent as 9, 5 and 3 between the separators.
                        .AddWithValue(Resources2.StringTable.GetString2(36908), DateFormatting.FormatDate(CStr(Me._date), False, True, True) & Resources2.StringTable.GetString2(36912) & Now.Hour & Resources2.StringTable.GetString2(36916) & Now.Minute & Resources2.StringTable.GetString2(36920) & Now.Second)
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(36924),
                                  Me._notes)
                    ' Booleans go out as 1 or 0 through IIf, matching how SaveSummary sends the
                    ' same flags.
                    .AddWithValue(Resources2.StringTable.GetString2(36928), IIf(Me._isTaxed,
                                                     1,
                                                     0))
                    .AddWithValue(Resources2.StringTable.GetString2(36932), IIf(Me._flagged, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(36936), IIf(Me._isRounded,
                                                     1,
                                                     0))
                    .AddWithValue(Resources2.StringTable.GetString2(36940), Me._reference)
                    .AddWithValue(Resources2.StringTable.GetString2(36944), IIf(Me._isPaid, 1, 0))

                    ' Both the name and the value of this parameter are constants from the string
                    ' table; no field of the instance feeds it.
                    .AddWithValue(Resources2.StringTable.GetString2(36948), Resources2.StringTable.GetString2(36952))

                    .AddWithValue(Resources2.StringTable.GetString2(36956), Me._comment)
                    .AddWithValue(Resources2.StringTable.GetString2(36960), Me._kind)
                    ' AppState.ShiftId is bound twice under two different parameter names, so the
                    ' statement receives the same shift in two places.
                    .AddWithValue(Resources2.StringTable.GetString2(36964), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(36968), AppState.ShiftId)
                    ' A fixed 1 is sent here; SaveSummary sends the same constant.
                    .AddWithValue(Resources2.StringTable.GetString2(36972), 1)

                End With

                ' Runs once per call and this method makes no duplicate check, so calling Save
                ' twice issues the statement twice.
                .ExecuteNonQuery()
            End With

        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(36976), sqlEx.Message, sqlStatement)

        Catch ex As Exception
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(36980), ex.Message, String.Empty)

        Finally
            If sqlhead IsNot Nothing Then
                sqlhead = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes this instance through a second string-table statement that adds a selector chosen by
    ''' Kind and the Level values, plus Level2 and the sequence. Unlike Save, it sends the date
    ''' without a time of day and has no ShowParameters branch.
    ''' </summary>
    Public Sub SaveSummary()
        Dim sqlStatement As String = ""

        Dim sqlhead As SqlClient.SqlCommand = Nothing

        Try
            ' A zero sequence ends the call before any command is built, with no error reported,
            ' so the sequence must be assigned first.
            If Me._sequence = 0 Then
                Exit Sub
            End If

            sqlStatement = Resources2.StringTable.GetString2(36984)

            sqlhead = New SqlClient.SqlCommand
            With sqlhead
                .CommandText = sqlStatement
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                'clear parameters
                With .Parameters
                    .Clear()

                    ' At most one selector name/value pair is added. For Kind 0, 1 or 4: Level1 =
                    ' -1 with Level2 = -1 picks the first pair, Level1 = -1 with any other Level2
                    ' the second, and any other Level1 the third. Kind 2 tests Level2 then Level3
                    ' the same way, and Kind 3 tests only Level3. Any other Kind adds nothing.
                    If Me._kind = 1 Or Me._kind = 4 Or Me._kind = 0 Then
                        If Me._level1 = -1 Then
                            If Me._level2 = -1 Then
                                .AddWithValue(Resources2.StringTable.GetString2(36988), Resources2.StringTable.GetString2(36992))
                            Else
                                .AddWithValue(Resources2.StringTable.GetString2(36996), Resources2.StringTable.GetString2(37000))
                            End If
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(37004), Resources2.StringTable.GetString2(37008))
                        End If
                    ElseIf Me._kind = 2 Then
                        If Me._level2 = -1 Then
                            If Me._level3 = -1 Then
                                .AddWithValue(Resources2.StringTable.GetString2(37012), Resources2.StringTable.GetString2(37016))
                            Else
                                ' Example: Kind 2 with Level2 = -1 and Level3 = 7 lands here.
                                .AddWithValue(Resources2.StringTable.GetString2(37020), Resources2.StringTable.GetString2(37024))
                            End If
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(37028), Resources2.StringTable.GetString2(37032))
                        End If
                    ElseIf Me._kind = 3 Then
                        If Me._level3 = -1 Then
                            .AddWithValue(Resources2.StringTable.GetString2(37036), Resources2.StringTable.GetString2(37040))
                        Else
                            .AddWithValue(Resources2.StringTable.GetString2(37044), Resources2.StringTable.GetString2(37048))
                        End If
                    End If

                    ' From here on the parameters mirror Save's, with the same positive-or-DBNull
                    ' rule for the period values.
                    .AddWithValue(Resources2.StringTable.GetString2(37052), IIf(Me._periodStart > 0, Me._periodStart, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(37056), IIf(Me._periodEnd > 0, Me._periodEnd, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(37060), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(37064), Me._units)
                    .AddWithValue(Resources2.StringTable.GetString2(37068), Me._quantity)
                    .AddWithValue(Resources2.StringTable.GetString2(37072), Me._basePrice)
                    .AddWithValue(Resources2.StringTable.GetString2(37076), Me._taxRate)
                    .AddWithValue(Resources2.StringTable.GetString2(37080), Me._discount)
                    .AddWithValue(Resources2.StringTable.GetString2(37084), Me._surcharge)
                    ' Only the formatted date is sent; no time of day is appended as in Save.
                    .AddWithValue(Resources2.StringTable.GetString2(37088), DateFormatting.FormatDate(CStr(Me._date), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(37092), Me._notes)
                    .AddWithValue(Resources2.StringTable.GetString2(37096), IIf(Me._isTaxed,
                                                     1,
                                                     0))
                    .AddWithValue(Resources2.StringTable.GetString2(37100), IIf(Me._flagged, 1, 0))
                    .AddWithValue(Resources2.StringTable.GetString2(37104), IIf(Me._isRounded,
                                                     1,
                                                     0))
                    .AddWithValue(Resources2.StringTable.GetString2(37108), Me._reference)
                    .AddWithValue(Resources2.StringTable.GetString2(37112), IIf(Me._isPaid, 1, 0))
                    ' Level2 is sent only when positive, so the -1 used above as a selector
                    ' becomes DBNull here, as does 0.
                    .AddWithValue(Resources2.StringTable.GetString2(37116), IIf(Me._level2 > 0, Me._level2, DBNull.Value))
                    .AddWithValue(Resources2.StringTable.GetString2(37120), Me._sequence)
                    .AddWithValue(Resources2.StringTable.GetString2(37124), Me._kind)
                    ' Unlike Save, ShiftId is bound only once here.
                    .AddWithValue(Resources2.StringTable.GetString2(37128), AppState.ShiftId)
                    .AddWithValue(Resources2.StringTable.GetString2(37132), 1)
                    .AddWithValue(Resources2.StringTable.GetString2(37136), Me._comment)

                End With

                .ExecuteNonQuery()
            End With

        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37140), sqlEx.Message, sqlStatement)

        Catch ex As Exception
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37144), ex.Message, String.Empty)

        Finally
            If sqlhead IsNot Nothing Then
                sqlhead = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Loads, shows and formats data from DB in DataGridView
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BindGrid(ByVal ticketToModify As String, ByRef LVDataGrid As KryptonDataGridView)
        ' Declared before the Try so the SqlException handler can report the query text.
        Dim sqlStatementFor As String = ""

        Dim rowCount As Integer

        Try
            ' The ticket is spliced into the query with single quotes doubled, as in InsertNote.
            sqlStatementFor = Resources2.StringTable.GetString2(37148) & Replace(ticketToModify, "'", "''") & Resources2.StringTable.GetString2(37152)

            'load data into the datagridview
            DatabaseModule.BindGridFromQuery(sqlStatementFor, LVDataGrid, True)

            'arrange columns 
            With LVDataGrid
                ' All column work is by index, so the query must return at least 29 columns,
                ' indexes 0 to 28. Fewer columns raise ArgumentOutOfRangeException, which the
                ' general handler reports after the grid has already been filled.
                .Columns(7).Visible = False
                .Columns(14).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False
                .Columns(17).Visible = False
                .Columns(18).Visible = False
                .Columns(19).Visible = False
                .Columns(20).Visible = False
                .Columns(21).Visible = False
                .Columns(22).Visible = False
                .Columns(22).Visible = False
                .Columns(23).Visible = False
                .Columns(24).Visible = False

                ' Column 1 is forced visible. Column 0 keeps whatever the binding call gave it,
                ' since nothing below touches it.
                .Columns(1).Visible = True
                .Columns(10).Visible = False
                .Columns(25).Visible = False
                .Columns(26).Visible = False
                .Columns(27).Visible = False
                .Columns(28).Visible = False

                ' Fixed pixel widths go only to visible columns. Hidden columns 7 and 10 keep
                ' their default widths.
                .Columns(1).Width = 72
                .Columns(2).Width = 80
                .Columns(3).Width = 50
                .Columns(4).Width = 40
                .Columns(5).Width = 65
                .Columns(6).Width = 64
                .Columns(8).Width = 63
                .Columns(9).Width = 45
                .Columns(11).Width = 71
                .Columns(12).Width = 50
                ' Column 13 gets its width from SalesHelpers.CalculateGridRemainingWidth instead
                ' of a fixed number.
                .Columns(13).Width = SalesHelpers.CalculateGridRemainingWidth(LVDataGrid, 13, 6)
                With .Columns(5)
                    ' Columns 5, 6 and 8 take display formats from the string table, and column 11
                    ' uses AppState.AmountFormat. A format only changes cells whose values are
                    ' numeric or otherwise formattable.
                    .DefaultCellStyle.Format = Resources2.StringTable.GetString2(37156)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Format = Resources2.StringTable.GetString2(37160)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(8)
                    .DefaultCellStyle.Format = Resources2.StringTable.GetString2(37164)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(11)
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                ' Columns 10, 14 and 18 are hidden above but still get centred styles, which take
                ' effect if they are shown later.
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(10)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(14)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(18)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                ' Each header comes from Localizer.GetText with a numeric id and a string-table
                ' text. Column 7 gets a header although hidden, and column 0 gets none.
                .Columns(1).HeaderText = Localizer.GetText(5, Resources2.StringTable.GetString2(37168))
                .Columns(2).HeaderText = Localizer.GetText(22, Resources2.StringTable.GetString2(37172))
                .Columns(3).HeaderText = Localizer.GetText(23, Resources2.StringTable.GetString2(37176))
                .Columns(4).HeaderText = Localizer.GetText(24, Resources2.StringTable.GetString2(37180))
                .Columns(5).HeaderText = Localizer.GetText(25, Resources2.StringTable.GetString2(37184))
                .Columns(6).HeaderText = Localizer.GetText(26, Resources2.StringTable.GetString2(37188))
                .Columns(7).HeaderText = Localizer.GetText(27, Resources2.StringTable.GetString2(37192))
                .Columns(8).HeaderText = Localizer.GetText(28, Resources2.StringTable.GetString2(37196))
                .Columns(9).HeaderText = Localizer.GetText(29, Resources2.StringTable.GetString2(37200))
                .Columns(10).HeaderText = Localizer.GetText(30, Resources2.StringTable.GetString2(37204))
                .Columns(11).HeaderText = Localizer.GetText(31, Resources2.StringTable.GetString2(37208))
                .Columns(13).HeaderText = Localizer.GetText(32, Resources2.StringTable.GetString2(37212))
                .Columns(12).HeaderText = Localizer.GetText(718, Resources2.StringTable.GetString2(37216))

            End With

            ' Rows whose named cell equals a string-table value are drawn in red across the whole
            ' row. The test is a late-bound = on the cell's Object value.
            For rowCount = 0 To LVDataGrid.Rows.Count - 1
                If LVDataGrid.Rows(rowCount).Cells(Resources2.StringTable.GetString2(37220)).Value = Resources2.StringTable.GetString2(37224) Then
                    LVDataGrid.Rows(rowCount).DefaultCellStyle.ForeColor = Color.Red
                End If
            Next

        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37228),
                                        sqlEx.Message,
                                        sqlStatementFor)

        Catch ex As Exception
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37232), ex.Message, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' loads rows from DB into the given table
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadTable(ByRef rss As DataTable)
        ' Kept outside the Try so the SqlException handler can include the statement.
        Dim sqlstatement As String = ""

        ' A one-element array, because DataTable.PrimaryKey takes an array of columns.
        Dim pks(0) As DataColumn

        Dim rss1 As SqlClient.SqlDataReader = Nothing

        Dim sqlhead As SqlClient.SqlCommand = Nothing
        Try
            sqlstatement = Resources2.StringTable.GetString2(37236)

            sqlhead = New SqlClient.SqlCommand
            With sqlhead
                .CommandType = CommandType.Text
                .CommandText = sqlstatement
                .Connection = AppState.DbConnection

                ' The reader holds the shared connection until Finally closes it. SqlClient allows
                ' only one open reader per connection unless multiple active result sets are
                ' enabled.
                rss1 = .ExecuteReader

                ' With no rows nothing is loaded and no key is set, so the caller's table is left
                ' exactly as passed in.
                If rss1.HasRows = True Then
                    ' Load fills the caller's existing table, since rss is never replaced. Columns
                    ' it lacks are created from the reader's schema.
                    rss.Load(rss1)

                    ' Assigning the key throws if the named column holds duplicate or null values.
                    ' The loaded rows stay in the table and the error goes to HandleError.
                    pks(0) = rss.Columns(Resources2.StringTable.GetString2(37240))

                    rss.PrimaryKey = pks
                End If

            End With


        Catch sqlEx As SqlClient.SqlException

            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37244),
                                        sqlEx.Message,
                                        sqlstatement)

        Catch ex As Exception
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37248), ex.Message, String.Empty)

        Finally
            ' Closing the reader here frees the shared connection for the next command, whether or
            ' not loading succeeded.
            If rss1 IsNot Nothing Then
                rss1.Close()
                rss1 = Nothing
            End If
            If sqlhead IsNot Nothing Then
                sqlhead = Nothing
            End If

        End Try

    End Sub


    ''' <summary>
    ''' builds the priced lines for a quantity of units of a customer, considering already paid units and the tariff steps
    ''' </summary>
    ''' <param name="customerKey">the customer key used to query the DB</param>
    ''' <param name="agreementType">agreement type used to query rates</param>
    ''' <param name="entryQty">quantity of units to price</param>
    ''' <param name="targetDate">date used to select the tax rate</param>
    ''' <param name="applyTax">determines if taxes are calculated</param>
    ''' <param name="pastTaxRate">tax rate applied to dates before the reference date</param>
    ''' <param name="boxTypeSelected">selects the query used for the paid period</param>
    ''' <param name="doShowTransaction">selects the query used for the paid period</param>
    ''' <param name="unitRate">returns the unit rate of the last line</param>
    ''' <param name="totalCost">returns the sum of the lines</param>
    ''' <param name="doApplyTariffMinimumCost">returns True when more than one line is produced</param>
    ''' <param name="simulatedLines">table storing the produced lines</param>
    ''' <param name="expectedNotes">returns the notes for the lines</param>
    ''' <remarks></remarks>
    Public Sub BuildSchedule(ByVal customerKey As String,
                                   ByVal agreementType As Integer,
                                   ByVal entryQty As Integer,
                                   ByVal targetDate As DateTime,
                                   ByVal applyTax As Boolean,
                                   ByVal pastTaxRate As Double,
                                   ByVal boxTypeSelected As Boolean,
                                   ByVal doShowTransaction As Boolean,
                                   ByRef unitRate As Double,
                                   ByRef totalCost As Double,
                                   ByRef doApplyTariffMinimumCost As Boolean,
                                   ByRef simulatedLines As System.Data.DataTable,
                                   ByRef expectedNotes As String)
        ' Size of the step row currently being read, used to decide how many units one step line
        ' can take.
        Dim tariffUnits As Integer
        Dim current_entry_rate,             'holds the rate of the current line
            ratesCostMoney As Double        'holds cost of a single unit

        Dim com1 As SqlClient.SqlCommand = Nothing

        Dim rss1 As SqlClient.SqlDataReader = Nothing

        ' Named parameter values for DatabaseModule.ExecuteScalarString, keyed by names from the
        ' string table.
        Dim gif As Dictionary(Of String, String)

        Dim paidFrom, paidUntil As DateTime
        Dim ratesFlowCode As Integer

        ' Four slots, indexes 0 to 3, one per leading character of AppState.ViewName. Only slot 0
        ' decides anything below.
        Dim genTaxIsApplied(3) As Integer

        ' Running position in units along the step sequence, moved forward as charged and paid
        ' units are placed.
        Dim startDate As Integer
        Dim cost As Integer
        ' Consumed step by step during the walk, while seg keeps the original paid count.
        Dim paidDays As Integer = 0

        ' Line numbers start at 1 and rise by one for each line created, across all branches.
        Dim lineNumber As Integer = 1

        Dim newRow As DataRow
        Dim summary As String = ""

        Try
            Dim sqlstatement As String
            Dim replaceLine As Boolean
            Dim applyNotes As Boolean
            Dim seg As Integer
            Dim noteCounter As Integer

            gif = New Dictionary(Of String, String)
            'initiate variables
            com1 = New SqlClient.SqlCommand

            'initialize
            expectedNotes = ""
            ' totalCost is reset but unitRate is not, so with no lines unitRate keeps whatever
            ' value the caller passed.
            totalCost = 0

            'create virtual memory table 
            simulatedLines = New System.Data.DataTable

            'define columns in virtual table 
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37252))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37256))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37260))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37264))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37268))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37272))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37276))
            simulatedLines.Columns.Add(Resources2.StringTable.GetString2(37280))

            ' Stays False unless more than one line is produced.
            doApplyTariffMinimumCost = False

            'initialize tax settings
            genTaxIsApplied(0) = Val(Mid(AppState.ViewName, 1, 1))
            ' Val on a single character gives its digit, or 0 for a non-digit or a missing
            ' character, so a ViewName of 1A gives 1, 0, 0, 0.
            genTaxIsApplied(1) = Val(Mid(AppState.ViewName, 2, 1))
            genTaxIsApplied(2) = Val(Mid(AppState.ViewName, 3, 1))
            genTaxIsApplied(3) = Val(Mid(AppState.ViewName, 4, 1))

            sqlstatement = Resources2.StringTable.GetString2(37284) & agreementType & Resources2.StringTable.GetString2(37288)
            ' The regular unit cost for the agreement type. Val turns an empty or non-numeric
            ' answer into 0, which makes every regular-rate line cost 0.
            ratesCostMoney = Val(DatabaseModule.QueryString(sqlstatement))

            ' A first ViewName digit of 0 skips all tariff logic: the whole quantity becomes one
            ' regular-rate line, so 10 units at 2.5 give 25.
            If genTaxIsApplied(0) = 0 Then

                newRow = simulatedLines.NewRow
                newRow(Resources2.StringTable.GetString2(37292)) = lineNumber
                lineNumber += 1
                newRow(Resources2.StringTable.GetString2(37296)) = entryQty
                newRow(Resources2.StringTable.GetString2(37300)) = ratesCostMoney
                newRow(Resources2.StringTable.GetString2(37304)) = ratesCostMoney * entryQty
                newRow(Resources2.StringTable.GetString2(37308)) = ""
                simulatedLines.Rows.Add(newRow)

                newRow = Nothing
            ElseIf DatabaseModule.QueryInt(Resources2.StringTable.GetString2(37312), Resources2.StringTable.GetString2(37316) & agreementType & Resources2.StringTable.GetString2(37320)) = 0 Then

                ' Reached when the count query for the agreement type returns 0. The result is the
                ' same single regular-rate line as above.
                newRow = simulatedLines.NewRow
                newRow(Resources2.StringTable.GetString2(37324)) = lineNumber
                lineNumber += 1
                newRow(Resources2.StringTable.GetString2(37328)) = entryQty
                newRow(Resources2.StringTable.GetString2(37332)) = ratesCostMoney
                newRow(Resources2.StringTable.GetString2(37336)) = ratesCostMoney * entryQty
                newRow(Resources2.StringTable.GetString2(37340)) = ""
                simulatedLines.Rows.Add(newRow)

                newRow = Nothing
            Else
                ' The paid-period query is chosen by boxTypeSelected first and doShowTransaction
                ' second. The customer key is spliced in with single quotes doubled, and the
                ' target date is bound as a parameter.
                If Not boxTypeSelected Then
                    If doShowTransaction Then
                        sqlstatement = Resources2.StringTable.GetString2(37344) & Replace(customerKey, "'", "''") & Resources2.StringTable.GetString2(37348)

                    Else
                        sqlstatement = Resources2.StringTable.GetString2(37352) & Replace(customerKey, "'", "''") & Resources2.StringTable.GetString2(37356)

                    End If

                Else
                    sqlstatement = Resources2.StringTable.GetString2(37360) & Replace(customerKey, "'", "''") & Resources2.StringTable.GetString2(37364)

                End If

                With com1
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sqlstatement
                    .Connection = AppState.DbConnection

                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(37368), DateFormatting.FormatDate(CStr(targetDate), False, True, True))
                    rss1 = .ExecuteReader

                    ' Only the first row is read. It supplies the paid range, the step set code,
                    ' and the summary text that step-rate lines carry as their note.
                    If rss1.HasRows = True Then
                        rss1.Read()
                        paidFrom = rss1(Resources2.StringTable.GetString2(37372))
                        paidUntil = rss1(Resources2.StringTable.GetString2(37376))
                        ratesFlowCode = rss1(Resources2.StringTable.GetString2(37380))
                        summary = rss1(Resources2.StringTable.GetString2(37384))
                    Else
                        ' No paid-period row: the whole quantity becomes one regular-rate line,
                        ' and entryQty is zeroed so the step pricing below is skipped.
                        newRow = simulatedLines.NewRow
                        newRow(Resources2.StringTable.GetString2(37388)) = lineNumber
                        lineNumber += 1
                        newRow(Resources2.StringTable.GetString2(37392)) = entryQty
                        newRow(Resources2.StringTable.GetString2(37396)) = ratesCostMoney
                        newRow(Resources2.StringTable.GetString2(37400)) = ratesCostMoney * entryQty
                        newRow(Resources2.StringTable.GetString2(37404)) = ""
                        simulatedLines.Rows.Add(newRow)

                        newRow = Nothing

                        entryQty = 0

                    End If

                End With
                'close reader
                rss1.Close()


                com1.Parameters.Clear()

                If entryQty > 0 Then
                    sqlstatement = Resources2.StringTable.GetString2(37408) & agreementType & Resources2.StringTable.GetString2(37412) & Replace(customerKey, "'", "''") & Resources2.StringTable.GetString2(37416)
                    gif.Clear()
                    gif.Add(Resources2.StringTable.GetString2(37420), DateFormatting.FormatDate(CStr(paidFrom), False, True, True))
                    gif.Add(Resources2.StringTable.GetString2(37424), DateFormatting.FormatDate(CStr(paidUntil), False, True, True))

                    ' The count of already-paid units in the paid range comes back from the scalar
                    ' call and is converted implicitly to Integer.
                    paidDays = DatabaseModule.ExecuteScalarString(sqlstatement, gif)

                    ' seg keeps the original paid count because paidDays is used up while steps
                    ' are walked. The later cost and remaining-paid calculations measure from seg.
                    seg = paidDays

                    ' Only a first digit of exactly 1 walks the steps. Any other nonzero digit
                    ' reaches this point but adds no line once a paid-period row was found.
                    If genTaxIsApplied(0) = 1 Then

                        sqlstatement = Resources2.StringTable.GetString2(37428) & ratesFlowCode & Resources2.StringTable.GetString2(37432) & agreementType & Resources2.StringTable.GetString2(37436)

                        ' A fresh command runs the step query; the earlier reader was already
                        ' closed above.
                        com1 = New SqlClient.SqlCommand

                        With com1
                            .CommandType = CommandType.Text
                            .CommandText = sqlstatement
                            .Connection = AppState.DbConnection

                            rss1 = .ExecuteReader
                        End With

                        ' The step walk starts at position 0.
                        startDate = 0

                        If rss1.HasRows = True Then

                            While rss1.Read

                                'calculate rate
                                current_entry_rate = 0

                                tariffUnits = rss1(Resources2.StringTable.GetString2(37440))

                                ' Paid units are placed first. If the step's value less one lies
                                ' beyond startDate plus paidDays, the gap before the step is
                                ' charged at the regular rate. Otherwise startDate jumps to that
                                ' value less one, and paidDays becomes whatever part of seg lies
                                ' past it.
                                If paidDays > 0 Then
                                    If rss1(Resources2.StringTable.GetString2(37444)) - 1 > startDate + paidDays Then
                                        ' Regular-rate units before this step, net of the paid
                                        ' count and capped at entryQty. For example, a value of 21
                                        ' with seg 5 gives 21 - 1 - 5 = 15 units.
                                        cost = rss1(Resources2.StringTable.GetString2(37448)) - 1 - seg

                                        If entryQty < cost Then
                                            cost = entryQty
                                        End If

                                        If cost > 0 Then
                                            current_entry_rate = cost * ratesCostMoney

                                            'create virtual row in memory table
                                            newRow = simulatedLines.NewRow
                                            newRow(Resources2.StringTable.GetString2(37452)) = lineNumber
                                            lineNumber += 1
                                            newRow(Resources2.StringTable.GetString2(37456)) = cost
                                            newRow(Resources2.StringTable.GetString2(37460)) = ratesCostMoney
                                            newRow(Resources2.StringTable.GetString2(37464)) = current_entry_rate
                                            newRow(Resources2.StringTable.GetString2(37468)) = ""

                                            simulatedLines.Rows.Add(newRow)

                                            ' Both the charged units and the paid units are used
                                            ' up, so startDate moves past both and paidDays is
                                            ' cleared for the rest of the walk.
                                            startDate += cost + paidDays
                                            entryQty -= cost

                                        End If

                                        If entryQty = 0 Then
                                            'get out of loop
                                            Exit While
                                        End If

                                        paidDays = 0

                                    Else
                                        'indicate new startdate considering cutting point
                                        startDate = rss1(Resources2.StringTable.GetString2(37472)) - 1
                                        ' Example: seg 12 and a step value of 6 leave paidDays =
                                        ' 12 - 5 = 7 paid units inside this step.
                                        paidDays = seg - (rss1(Resources2.StringTable.GetString2(37476)) - 1)

                                    End If

                                    If paidDays > 0 Then
                                        ' A step fully covered by paid units produces no line.
                                        ' With tariffUnits 5 and paidDays 7, startDate moves by 5,
                                        ' paidDays drops to 2, and the next step row is read.
                                        If paidDays >= tariffUnits Then

                                            startDate += tariffUnits

                                            paidDays -= tariffUnits
                                            Continue While
                                        Else
                                            ' A partly paid step charges only tariffUnits -
                                            ' paidDays units, at the step rate with the summary as
                                            ' note. With 10 units, 4 paid and 15 wanted, this
                                            ' gives a 6-unit line and leaves 9.
                                            newRow = simulatedLines.NewRow
                                            newRow(Resources2.StringTable.GetString2(37480)) = lineNumber
                                            lineNumber += 1
                                            newRow(Resources2.StringTable.GetString2(37484)) = Val(rss1(Resources2.StringTable.GetString2(37488)))
                                            cost = tariffUnits - paidDays


                                            If entryQty > cost Then
                                                newRow(Resources2.StringTable.GetString2(37492)) = cost
                                                newRow(Resources2.StringTable.GetString2(37496)) = cost * Val(rss1(Resources2.StringTable.GetString2(37500)))
                                                newRow(Resources2.StringTable.GetString2(37504)) = summary
                                                simulatedLines.Rows.Add(newRow)

                                            Else
                                                ' If the request fits inside the unpaid part, the
                                                ' whole remaining quantity is charged here and the
                                                ' walk ends.
                                                newRow(Resources2.StringTable.GetString2(37508)) = entryQty
                                                newRow(Resources2.StringTable.GetString2(37512)) = entryQty * Val(rss1(Resources2.StringTable.GetString2(37516)))
                                                newRow(Resources2.StringTable.GetString2(37520)) = summary
                                                simulatedLines.Rows.Add(newRow)

                                                entryQty = 0

                                                Exit While
                                            End If


                                            ' startDate moves by the full step size, covering both
                                            ' the paid part and the charged part.
                                            startDate += tariffUnits
                                            entryQty -= cost
                                            paidDays = 0
                                            Continue While

                                        End If
                                    End If
                                End If


                                'determine if remaining qty lies within tariff top time frame 
                                If rss1(Resources2.StringTable.GetString2(37524)) > (startDate + entryQty) Then

                                    ' When the step value exceeds startDate plus the remaining
                                    ' quantity, everything left is charged at the regular rate in
                                    ' one line and the walk ends. With startDate 0, 8 units left
                                    ' and a step value of 11, this gives 8 regular units.
                                    current_entry_rate = entryQty * ratesCostMoney
                                    newRow = simulatedLines.NewRow

                                    'create virtual row in memory table
                                    newRow(Resources2.StringTable.GetString2(37528)) = lineNumber
                                    lineNumber += 1
                                    newRow(Resources2.StringTable.GetString2(37532)) = entryQty
                                    newRow(Resources2.StringTable.GetString2(37536)) = ratesCostMoney
                                    newRow(Resources2.StringTable.GetString2(37540)) = current_entry_rate
                                    newRow(Resources2.StringTable.GetString2(37544)) = ""
                                    simulatedLines.Rows.Add(newRow)

                                    startDate += entryQty
                                    entryQty = 0

                                    'get out of loop
                                    Exit While
                                Else

                                    'adjust cost to proper current entry quantity
                                    cost = rss1(Resources2.StringTable.GetString2(37548)) - 1 - startDate

                                    ' Units between startDate and the step's value less one are
                                    ' charged at the regular rate first. With startDate 0 and a
                                    ' value of 11, this gives 10 regular units, after which
                                    ' startDate is 10.
                                    If cost > 0 Then
                                        current_entry_rate = cost * ratesCostMoney
                                        newRow = simulatedLines.NewRow
                                        newRow(Resources2.StringTable.GetString2(37552)) = lineNumber
                                        lineNumber += 1
                                        newRow(Resources2.StringTable.GetString2(37556)) = cost
                                        newRow(Resources2.StringTable.GetString2(37560)) = ratesCostMoney
                                        newRow(Resources2.StringTable.GetString2(37564)) = current_entry_rate
                                        newRow(Resources2.StringTable.GetString2(37568)) = ""

                                        simulatedLines.Rows.Add(newRow)

                                        entryQty -= cost
                                        startDate += cost

                                    End If

                                    'determine if all entry goes into a single entry
                                    If entryQty <= tariffUnits Then
                                        ' What remains fits in this step, so it is charged at the
                                        ' step rate with the summary note and the walk ends.
                                        ' startDate still moves by the full step.
                                        current_entry_rate = entryQty * Val(rss1(Resources2.StringTable.GetString2(37572)))

                                        newRow = simulatedLines.NewRow
                                        newRow(Resources2.StringTable.GetString2(37576)) = lineNumber
                                        lineNumber += 1
                                        newRow(Resources2.StringTable.GetString2(37580)) = entryQty
                                        newRow(Resources2.StringTable.GetString2(37584)) = Val(rss1(Resources2.StringTable.GetString2(37588)))
                                        newRow(Resources2.StringTable.GetString2(37592)) = current_entry_rate
                                        newRow(Resources2.StringTable.GetString2(37596)) = summary
                                        simulatedLines.Rows.Add(newRow)

                                        entryQty = 0
                                        startDate += tariffUnits

                                        'get out of loop
                                        Exit While
                                    Else

                                        ' More remains than the step holds, so the full step is
                                        ' charged at the step rate and the loop reads the next
                                        ' row. With 15 left, tariffUnits 10 and rate 1.5, the line
                                        ' is 15 and 5 units remain.
                                        current_entry_rate = tariffUnits * Val(rss1(Resources2.StringTable.GetString2(37600)))
                                        newRow = simulatedLines.NewRow

                                        'create virtual row in memory table
                                        newRow(Resources2.StringTable.GetString2(37604)) = lineNumber
                                        lineNumber += 1
                                        newRow(Resources2.StringTable.GetString2(37608)) = tariffUnits
                                        newRow(Resources2.StringTable.GetString2(37612)) = Val(rss1(Resources2.StringTable.GetString2(37616)))
                                        newRow(Resources2.StringTable.GetString2(37620)) = current_entry_rate
                                        newRow(Resources2.StringTable.GetString2(37624)) = summary
                                        simulatedLines.Rows.Add(newRow)

                                        startDate += tariffUnits
                                        entryQty -= tariffUnits

                                    End If

                                End If

                            End While

                        End If

                        'if there is still quantity remaining put leftover into regular rate
                        If entryQty > 0 Then

                            ' Quantity left after the last step row, or when no step rows came
                            ' back, is charged at the regular rate; 5 units at 2 add a line of 10.
                            newRow = simulatedLines.NewRow

                            'create virtual row in memory table
                            newRow(Resources2.StringTable.GetString2(37628)) = lineNumber
                            lineNumber += 1

                            current_entry_rate = entryQty * ratesCostMoney

                            newRow(Resources2.StringTable.GetString2(37632)) = entryQty
                            newRow(Resources2.StringTable.GetString2(37636)) = ratesCostMoney

                            newRow(Resources2.StringTable.GetString2(37640)) = current_entry_rate
                            newRow(Resources2.StringTable.GetString2(37644)) = ""

                            simulatedLines.Rows.Add(newRow)

                        End If
                        'close reader
                        rss1.Close()

                        newRow = Nothing

                    End If

                End If
            End If

            ' Any schedule of two or more lines sets the flag, whether or not those lines use
            ' different rates.
            If simulatedLines.Rows.Count > 1 Then
                doApplyTariffMinimumCost = True
            End If

            replaceLine = False
            applyNotes = False

            'adjust total amounts for all lines based on the tax options
            For noteCounter = 0 To simulatedLines.Rows.Count - 1
                ' unitRate is overwritten on each row, so it ends as the last line's value.
                unitRate = simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37648))
                ' Each line's value is added before this row's tax column is written, so tax never
                ' enters totalCost.
                totalCost += simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37652))

                ' Without applyTax the tax is 0. Otherwise targetDate is compared with
                ' AppState.ReferenceDate as whole DateTime values, time included: equal uses
                ' OutputAmount01, later uses OutputAmount02, and earlier uses pastTaxRate, each as
                ' a percentage. For example, 25 at 21 gives 25 * 21 / 100 = 5.25, formatted with
                ' AmountFormat.
                If Not applyTax Then
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37656)) = 0
                ElseIf targetDate = AppState.ReferenceDate Then
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37660)) = Format(Val(simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37664))) * AppState.OutputAmount01 / 100, AppState.AmountFormat)
                ElseIf targetDate > AppState.ReferenceDate Then
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37668)) = Format(Val(simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37672))) * AppState.OutputAmount02 / 100, AppState.AmountFormat)
                ElseIf targetDate < AppState.ReferenceDate Then
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37676)) = Format(Val(simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37680))) * pastTaxRate / 100, AppState.AmountFormat)
                End If

                ' The line total is the Val sum of two columns, computed after the tax is written,
                ' so this step must follow the tax step.
                simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37684)) = Val(simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37688))) + Val(simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37692)))

                ' A line whose checked column is empty gets False and sets replaceLine; any other
                ' line gets True and sets applyNotes.
                If simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37696)) = "" Then
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37700)) = False
                    replaceLine = True
                Else
                    simulatedLines.Rows(noteCounter)(Resources2.StringTable.GetString2(37704)) = True
                    applyNotes = True
                End If

            Next

            expectedNotes = ""

            ' expectedNotes becomes the summary only if some line set applyNotes. The summary is
            ' empty unless a paid-period row was read.
            If applyNotes Then

                expectedNotes = summary
            End If

            If expectedNotes <> "" Then
                ' When notes apply and some line also set replaceLine, a string-table suffix is
                ' appended to the summary.
                If replaceLine Then

                    expectedNotes = expectedNotes & Resources2.StringTable.GetString2(37708)
                End If
            End If

            ' Exit Sub inside the Try still runs the Finally block.
            Exit Sub
        Catch ex As Exception
            ' Only a general handler exists here, so database errors are reported without the
            ' statement text. The ByRef outputs keep whatever was built before the failure.
            AppState.HandleError(Me._messagePrefix & Resources2.StringTable.GetString2(37712), ex.Message, String.Empty)

        Finally
            ' The reader may still be open if an exception struck during the step walk; closing it
            ' here frees the shared connection.
            If rss1 IsNot Nothing Then
                rss1.Close()
                rss1 = Nothing
            End If
            If com1 IsNot Nothing Then
                com1 = Nothing
            End If
            gif = Nothing
        End Try

    End Sub

#End Region


End Class
