''' <summary>
''' Keeps a series, record id, reference text, quantity and amount, and uses them to build SQL text
''' from string-table fragments, bind the results to a Krypton grid, and write edited grid rows back
''' to the database. LoadGrid and LoadSummaryGrid bind a query and then hide, label, format and size
''' columns by fixed index. SaveGridRows reads those same indices back (0, 1, 6, 8, 9, 10, 11, 12),
''' so the query's column order is a contract shared by loading and saving. SaveReference writes the
''' reference through a named routine, and both SaveEntry and LoadSummaryGrid call it. Every public
''' method catches its own exceptions and reports them to AppState.HandleError, so callers never see
''' a failure.
''' </summary>
Public Class Ledger
    Private _Series As Integer
    Private _RecordId As Integer
    Private _Reference As String
    Private _Quantity As Integer
    Private _Amount As Double
    ''' <summary>
    ''' Defaults to 11. It is spliced as a number into several queries. SaveGridRows also compares
    ''' it with each row's column-10 indicator to decide when to read BaseNum from column 12.
    ''' </summary>
    Private _EventResponsibility As Integer = 11
    ''' <summary>
    ''' Read once when the object is constructed. It is used only as a prefix for LoadSummaryGrid's
    ''' error messages.
    ''' </summary>
    Private ReadOnly _ErrorCaption As String = Resources2.StringTable.GetString2(9320)

#Region "Properties"
    Public Property Series As Integer
        Get
            Return _Series
        End Get
        Set(ByVal value As Integer)
            _Series = value
        End Set
    End Property
    Public Property RecordId As Integer
        Get
            Return _RecordId
        End Get
        Set(ByVal value As Integer)
            _RecordId = value
        End Set
    End Property
    ''' <summary>
    ''' When the reference is spliced into SQL text, single quotes are doubled first. When it is
    ''' sent as a parameter value, it goes unchanged.
    ''' </summary>
    Public Property Reference As String
        Get
            Return _Reference
        End Get
        Set(ByVal value As String)
            _Reference = value
        End Set
    End Property
    Public Property Quantity As Integer
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Integer)
            _Quantity = value
        End Set
    End Property
    Public Property Amount As Double
        Get
            Return _Amount
        End Get
        Set(ByVal value As Double)
            _Amount = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' SaveReference handles its own errors, so the second routine call below still runs even if
    ''' saving the reference failed.
    ''' </summary>
    Public Sub SaveEntry()
        ' Starts empty, so a failure before the routine name is assigned reports an empty name to
        ' the error handler.
        Dim MethodName As String = ""
        Dim RoutineParams As Dictionary(Of String, String) = Nothing
        Try
            SaveReference()

            MethodName = Resources2.StringTable.GetString2(9324)
            RoutineParams = New Dictionary(Of String, String)
            With RoutineParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(9328), _Reference)
                ' The dictionary holds strings, so the integer record id is passed in its text
                ' form, e.g. 42 becomes "42".
                .Add(Resources2.StringTable.GetString2(9332), _RecordId)
            End With

            DatabaseModule.ExecuteNonQueryWithParameters(MethodName, RoutineParams)
        Catch ex As Exception
            ' The exception's Source is appended to the caption, and the routine name gives
            ' context for the error.
            AppState.HandleError(Resources2.StringTable.GetString2(9336) & ex.Source, ex.Message, MethodName)
        Finally
            RoutineParams = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Runs sSQL on the shared connection and joins one numeric column from every row into a single
    ''' string. Each value is prepended, so rows come out in reverse order. Rows 5, 7, 9 with
    ''' separator S give " 9S 7S 5S", because Str puts a leading space before non-negative numbers.
    ''' Returns "" when no rows come back or on any error.
    ''' </summary>
    Private Function GetBaseList(ByVal sSQL As String) As String
        Dim Base As String = ""

        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reg As SqlClient.SqlDataReader = Nothing

        Try
            cmd = New SqlClient.SqlCommand()
            With cmd
                .Connection = AppState.DbConnection
                .CommandText = sSQL
                .CommandType = CommandType.Text
                .Parameters.Clear()
                ' The command uses AppState.DbConnection as is, so that connection must already be
                ' open.
                reg = .ExecuteReader()
                If reg.HasRows Then
                    Do While reg.Read
                        ' Str requires a numeric value. A non-numeric column throws, and the
                        ' general handler below then makes the result "".
                        Base = Str(reg(Resources2.StringTable.GetString2(9340))) & Resources2.StringTable.GetString2(9344) & Base
                    Loop
                End If
                reg.Close()
            End With
            If Base <> "" Then
                ' Removes only the final character. That strips the trailing separator when the
                ' separator is one character long.
                Base = Mid(Base, 1, Base.Length - 1)
                ' Wraps the list in two string-table fragments, but only when the list is
                ' non-empty. An empty list stays "".
                Base = Resources2.StringTable.GetString2(9348) & Base & Resources2.StringTable.GetString2(9352)
            End If

            GetBaseList = Base

        Catch eSQL As SqlClient.SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(9356), eSQL.Message, sSQL)
            GetBaseList = ""
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(9360), ex.Message, "")
            GetBaseList = ""
        Finally
            ' Closes the reader on the error path too. An open reader on the shared connection
            ' would block the next command that uses it.
            If Not IsNothing(reg) Then
                If False = reg.IsClosed Then
                    reg.Close()
                End If
                reg = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Picks one of three query shapes from the record id, quantity and amount, plus two existence
    ''' checks. It binds the result, then formats the fixed column layout. IsDeltaButton chooses the
    ''' shape and also decides whether column 9 can be edited.
    ''' </summary>
    Public Sub LoadGrid(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim Base As String = ""

        Dim SQL As String = ""
        Dim SQLB As String
        Dim SQLR As String = ""
        Dim SQLRB As String = ""
        Dim SQLS As String = ""
        Dim SQLPN As String = ""
        Dim SQLPS As String = ""
        Dim SQLDelta As String = ""

        Dim PartnerNum As String = ""
        Dim PartnerScore As String = ""
        Dim ShowAddButton As Boolean = False
        Dim IsDeltaButton As Boolean = False

        Try

            Base = ""
            Dim FilterBasesDict As New Dictionary(Of Integer, Integer)
            ' Only a positive record id triggers the existence checks. Zero or a negative id
            ' leaves both flags false and Base empty.
            If _RecordId > 0 Then
                ShowAddButton = DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(9364) & _RecordId & "")
                If ShowAddButton = True Then
                    SQL = Resources2.StringTable.GetString2(9368) & _RecordId & Resources2.StringTable.GetString2(9372)
                    ' Base becomes a wrapped id list. It is later spliced in as a filter, but only
                    ' when the record id is positive and Base is non-empty.
                    Base = GetBaseList(SQL)
                Else
                    Base = ""
                End If

                ' When this second check finds rows, the delta-shaped query is used and column 9
                ' becomes read-only.
                SQL = Resources2.StringTable.GetString2(9376) & _RecordId & Resources2.StringTable.GetString2(9380)
                If DatabaseModule.QueryHasRows(SQL) = True Then
                    IsDeltaButton = True
                End If
            Else
                IsDeltaButton = False
                ShowAddButton = False
                Base = ""
            End If

            ' Resets SQL so each branch builds its text from scratch.
            SQL = ""
            If IsDeltaButton = False Then
                ' A positive quantity selects the query parts that take _Quantity. Zero or a
                ' negative quantity falls to the series-only parts in the Else branch.
                If _Quantity > 0 Then
                    ' The first two parts are added only when this check finds rows. Otherwise SQL
                    ' starts at the quantity part further down.
                    If DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(9384) & _RecordId & "") = True Then
                        ' Builds a fragment from series, record id and reference. Single quotes in
                        ' the reference are doubled so they cannot end the SQL literal: ab'c
                        ' becomes ab''c.
                        SQLB = Resources2.StringTable.GetString2(9388) & _Series & Resources2.StringTable.GetString2(9392) & _RecordId & Resources2.StringTable.GetString2(9396) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9400)
                        SQLR = Resources2.StringTable.GetString2(9404) & SQLB
                        PartnerNum = GetBaseList(SQLR)
                        ' The same fragment serves as the tail of the id-list query above and of
                        ' the main query's first part.
                        SQL = Resources2.StringTable.GetString2(9408) & SQLB
                        SQL = SQL & Resources2.StringTable.GetString2(9412)

                        ' The second fragment replaces SQLB. It feeds both the second list query
                        ' and the second part of the main query.
                        SQLB = Resources2.StringTable.GetString2(9416) & _Series & Resources2.StringTable.GetString2(9420) & _RecordId & Resources2.StringTable.GetString2(9424) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9428)
                        SQLPN = Resources2.StringTable.GetString2(9432) & SQLB
                        PartnerScore = GetBaseList(SQLPN)
                        SQL = SQL & Resources2.StringTable.GetString2(9436) & _EventResponsibility & Resources2.StringTable.GetString2(9440)
                        SQL = SQL & SQLB
                        SQL = SQL & Resources2.StringTable.GetString2(9444)
                    End If
                    ' Adds a part keyed on quantity and series. The Base filter, when present,
                    ' narrows it.
                    SQL = SQL & Resources2.StringTable.GetString2(9448) & _Quantity & Resources2.StringTable.GetString2(9452) & _Series
                    If _RecordId > 0 Then
                        If Base <> "" Then
                            SQL = SQL & Resources2.StringTable.GetString2(9456) & Base & Resources2.StringTable.GetString2(9460)
                        End If
                    End If
                    SQL = SQL & Resources2.StringTable.GetString2(9464)

                    ' Adds a parallel part that also includes _EventResponsibility. It gets the
                    ' same Base filter, so both parts cover the same ids.
                    SQL = SQL & Resources2.StringTable.GetString2(9468) & _EventResponsibility & Resources2.StringTable.GetString2(9472) & _Quantity & Resources2.StringTable.GetString2(9476) & _Series
                    If _RecordId > 0 Then
                        If Base <> "" Then
                            SQL = SQL & Resources2.StringTable.GetString2(9480) & Base & Resources2.StringTable.GetString2(9484)
                        End If
                    End If

                Else
                    ' Branch for zero or negative quantity. It has the same gated leading parts,
                    ' with no quantity in any fragment.
                    If DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(9488) & _RecordId & "") Then

                        SQLB = Resources2.StringTable.GetString2(9492) & _Series & Resources2.StringTable.GetString2(9496) & _RecordId & Resources2.StringTable.GetString2(9500) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9504)
                        SQLR = Resources2.StringTable.GetString2(9508) & SQLB
                        PartnerNum = GetBaseList(SQLR)
                        SQL = Resources2.StringTable.GetString2(9512) & SQLB
                        SQL = SQL & Resources2.StringTable.GetString2(9516)

                        SQLB = Resources2.StringTable.GetString2(9520) & _Series & Resources2.StringTable.GetString2(9524) & _RecordId & Resources2.StringTable.GetString2(9528) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9532)
                        SQLPN = Resources2.StringTable.GetString2(9536) & SQLB
                        PartnerScore = GetBaseList(SQLPN)
                        SQL = SQL & Resources2.StringTable.GetString2(9540) & _EventResponsibility & Resources2.StringTable.GetString2(9544)
                        SQL = SQL & SQLB
                        SQL = SQL & Resources2.StringTable.GetString2(9548)

                        ' Adds a third gated part only for a positive id with a nonzero amount.
                        ' For example, id 5 with amount 0.0 skips it.
                        If _RecordId > 0 And _Amount <> 0.0 Then
                            SQLB = Resources2.StringTable.GetString2(9552) & _Series & Resources2.StringTable.GetString2(9556) & _RecordId & Resources2.StringTable.GetString2(9560) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9564)
                            SQL = SQL & Resources2.StringTable.GetString2(9568)
                            SQL = SQL & SQLB
                            SQL = SQL & Resources2.StringTable.GetString2(9572)
                        End If

                    End If
                    ' Adds a series-only part, filtered by Base when the id is positive and Base
                    ' is non-empty.
                    SQL = SQL & Resources2.StringTable.GetString2(9576) & _Series & Resources2.StringTable.GetString2(9580)
                    If _RecordId > 0 Then
                        If Base <> "" Then
                            SQL = SQL & Resources2.StringTable.GetString2(9584) & Base & Resources2.StringTable.GetString2(9588)
                        End If
                    End If
                    SQL = SQL & Resources2.StringTable.GetString2(9592)

                    SQL = SQL & Resources2.StringTable.GetString2(9596) & _EventResponsibility & Resources2.StringTable.GetString2(9600) & _Series & Resources2.StringTable.GetString2(9604)
                    If _RecordId > 0 Then
                        If Base <> "" Then
                            SQL = SQL & Resources2.StringTable.GetString2(9608) & Base & Resources2.StringTable.GetString2(9612)
                        End If
                    End If

                    ' Added only for a negative id with a nonzero amount. An id of 0 never gets
                    ' this part or the one gated above.
                    If _RecordId < 0 And _Amount <> 0.0 Then
                        SQL = SQL & Resources2.StringTable.GetString2(9616)
                        SQL = SQL & Resources2.StringTable.GetString2(9620) & _Series & Resources2.StringTable.GetString2(9624)
                    End If
                End If

            Else
                ' The delta branch builds only the two gated parts: no quantity part and no Base
                ' filter. If the check finds no rows, SQL stays empty when it reaches the binding
                ' call.
                If DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(9628) & _RecordId & "") = True Then

                    SQLB = Resources2.StringTable.GetString2(9632) & _Series & Resources2.StringTable.GetString2(9636) & _RecordId & Resources2.StringTable.GetString2(9640) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9644)
                    SQL = Resources2.StringTable.GetString2(9648) & SQLB
                    SQL = SQL & Resources2.StringTable.GetString2(9652)

                    SQLB = Resources2.StringTable.GetString2(9656) & _Series & Resources2.StringTable.GetString2(9660) & _RecordId & Resources2.StringTable.GetString2(9664) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9668)
                    SQL = SQL & Resources2.StringTable.GetString2(9672) & _EventResponsibility & Resources2.StringTable.GetString2(9676)
                    SQL = SQL & SQLB
                End If

            End If
            DatabaseModule.BindGridFromQuery(SQL, dgv, False)

            ' Indices up to 12 are used here, so the bound result needs at least 13 columns. With
            ' fewer, the indexer throws and the general handler reports it.
            With dgv
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersVisible = False
                ' The hidden columns still carry the values SaveGridRows reads back: 0 and 1 are
                ' ids, 8 is the rate, 10 is the indicator, and 11 and 12 are extra row values.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(8).Visible = False
                .Columns(10).Visible = False
                .Columns(12).Visible = False
                .Columns(11).Visible = False
                .Columns(3).HeaderText = Localizer.CICache(60, Resources2.StringTable.GetString2(9680))
                .Columns(4).HeaderText = Localizer.CICache(61, Resources2.StringTable.GetString2(9684))
                .Columns(5).HeaderText = Localizer.CICache(2373, Resources2.StringTable.GetString2(9688))

                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' All amount columns share the number format held in AppState.AmountFormat.
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Column 7 is always read-only. Column 9 is the value SaveGridRows saves, and
                    ' it is editable only outside delta mode.
                    .ReadOnly = True
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = IsDeltaButton
                End With

                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(7).Width = 100
                .Columns(9).Width = 100
                .Columns(3).Width = 72
                .Columns(4).Width = 72
                ' Column 2's width is computed by SalesHelpers after every fixed width above has
                ' been assigned.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 2, 13)
            End With

        Catch eSQL As SqlClient.SqlException
            ' The SQL text built so far is passed along, so the failing query shows up in the
            ' report.
            AppState.HandleError(Resources2.StringTable.GetString2(9692), eSQL.Message, SQL)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(9696), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Walks every grid row and writes it back. The path depends on whether the record id is
    ''' positive (compare edited value with rate) or not (insert every nonzero value). IsRateDelta
    ''' flips the sign of the value on the first insert path.
    ''' </summary>
    Public Sub SaveGridRows(ByVal dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal ScoreRate As Double, ByVal IsRateDelta As Boolean)
        Dim SQL As String = ""
        Dim SQLCallResult As String = ""
        Dim Rate As Double, Unit As Double, Score As Double
        Dim EventID As Integer
        Dim EventNum As Integer
        Dim BaseNum As Integer
        Dim EventPartIndicator As Integer
        Dim PartnerNum As Integer
        Dim PartnerScore As Integer
        ' A single command object is reused for every row. Its parameters are cleared before each
        ' use, so nothing from the previous row is carried over.
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            cmd = New SqlClient.SqlCommand
            ' With a positive record id, each row's write is chosen by comparing its rate with its
            ' edited value.
            If _RecordId > 0 Then
                For EventPosition As Integer = 0 To dgv.RowCount - 1

                    ' These three ids are reset every row, so an id read from one row's column 1
                    ' cannot leak into the next row.
                    PartnerNum = 0
                    PartnerScore = 0
                    EventNum = 0
                    ' Val reads the leading number of the cell's text. An empty or non-numeric
                    ' cell gives 0, and "12abc" gives 12.
                    EventID = Val(dgv.Rows.Item(EventPosition).Cells(0).Value)
                    EventPartIndicator = Val(dgv.Rows.Item(EventPosition).Cells(10).Value)
                    ' The column-10 indicator decides which single id column 1 fills. 2, 3 or 4
                    ' fill PartnerNum. 7 fills PartnerScore. A value equal to _EventResponsibility
                    ' reads BaseNum from column 12 instead. Any other value fills EventNum.
                    If EventPartIndicator = 2 Or EventPartIndicator = 3 Or EventPartIndicator = 4 Then
                        PartnerNum = Val(dgv.Rows.Item(EventPosition).Cells(1).Value)
                    ElseIf EventPartIndicator = 7 Then
                        PartnerScore = Val(dgv.Rows.Item(EventPosition).Cells(1).Value)
                    ElseIf EventPartIndicator = _EventResponsibility Then
                        BaseNum = Val(dgv.Rows.Item(EventPosition).Cells(12).Value)
                    Else
                        EventNum = Val(dgv.Rows.Item(EventPosition).Cells(1).Value)
                    End If
                    ' The rate comes from hidden column 8, the edited value from column 9, and the
                    ' unit amount from column 6.
                    Rate = Val(dgv.Rows.Item(EventPosition).Cells(8).Value)
                    Score = Val(dgv.Rows.Item(EventPosition).Cells(9).Value)
                    Unit = Val(dgv.Rows.Item(EventPosition).Cells(6).Value)
                    SQLCallResult = ""

                    ' Classifies the row. Rate 0 with Score 5 takes the first outcome. Rate 3 with
                    ' Score 5 takes the second. Rate 3 with Score 0 takes the third. Rate 3 with
                    ' Score 3, or both 0, takes none and nothing is written.
                    If Rate = 0.0 And Score <> 0.0 Then
                        SQLCallResult = Resources2.StringTable.GetString2(9700)
                    ElseIf Rate <> Score And Score <> 0.0 Then
                        SQLCallResult = Resources2.StringTable.GetString2(9704)
                    ElseIf Rate <> 0.0 And Score = 0.0 Then
                        SQLCallResult = Resources2.StringTable.GetString2(9708)
                    End If

                    ' The outcome is compared with three string-table entries to choose the write.
                    ' A result matching none of them skips the row.
                    If SQLCallResult = Resources2.StringTable.GetString2(9712) Then
                        SQL = Resources2.StringTable.GetString2(9716)
                        With cmd
                            .CommandText = SQL
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            .Parameters.Clear()
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9720), _RecordId)
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9724), PartnerNum)
                            ' Zero ids are sent as DBNull. PartnerNum is sent as is, so a zero
                            ' goes through as 0.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9728), IIf(PartnerScore = 0, DBNull.Value, PartnerScore))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9732), IIf(EventNum = 0, DBNull.Value, EventNum))
                            ' With IsRateDelta set, the value is negated: 5 is stored as -5.
                            If Not IsRateDelta Then
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(9736), Score)
                            Else
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(9740), (Score) * -1)
                            End If
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9744), _Reference)
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9748), Resources2.StringTable.GetString2(9752))
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9756), BaseNum)
                            ' The column-11 cell value is passed without conversion.
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(9760), dgv.Rows.Item(EventPosition).Cells(11).Value)
                            .ExecuteNonQuery()
                        End With

                    ElseIf SQLCallResult = Resources2.StringTable.GetString2(9764) Then
                        ' Writes by the row's EventID with the new value and the reference. The
                        ' outcome string itself is also passed as a parameter.
                        SQL = Resources2.StringTable.GetString2(9768)
                        With cmd
                            .CommandText = SQL
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            With .Parameters
                                .Clear()
                                .AddWithValue(Resources2.StringTable.GetString2(9772), EventID)
                                .AddWithValue(Resources2.StringTable.GetString2(9776), Score)
                                .AddWithValue(Resources2.StringTable.GetString2(9780), _Reference)
                                .AddWithValue(Resources2.StringTable.GetString2(9784), SQLCallResult)
                            End With
                            .ExecuteNonQuery()
                        End With
                    ElseIf SQLCallResult = Resources2.StringTable.GetString2(9788) Then
                        ' Builds literal SQL with the difference Unit - Rate: unit 10 and rate 3
                        ' give 7. Quotes in the reference are doubled and EventID is appended. The
                        ' text is executed through DatabaseModule.ExecuteCommand.
                        SQL = Resources2.StringTable.GetString2(9792) & (Unit - Rate) & Resources2.StringTable.GetString2(9796) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9800) & EventID & Resources2.StringTable.GetString2(9804)
                        DatabaseModule.ExecuteCommand(SQL)
                    End If
                Next

            Else
                ' With a zero or negative record id, each row with a nonzero value is inserted.
                ' Absent ids are sent as -1 instead of DBNull, and the record id parameter is
                ' always -1.
                For EventPosition As Integer = 0 To dgv.RowCount - 1

                    ' -1 marks an id that the indicator did not select for this row.
                    PartnerNum = -1
                    PartnerScore = -1
                    EventNum = -1
                    EventID = Val(dgv.Rows.Item(EventPosition).Cells(0).Value)
                    EventPartIndicator = Val(dgv.Rows.Item(EventPosition).Cells(10).Value)
                    If EventPartIndicator = 2 Or EventPartIndicator = 3 Or EventPartIndicator = 4 Then
                        ' A cell that parses to 0, such as "" or "0", becomes -1 so it matches the
                        ' unset marker.
                        PartnerNum = IIf(Val(dgv.Rows.Item(EventPosition).Cells(1).Value) = 0.0, -1, Val(dgv.Rows.Item(EventPosition).Cells(1).Value))
                    ElseIf EventPartIndicator = 7 Then
                        PartnerScore = IIf(Val(dgv.Rows.Item(EventPosition).Cells(1).Value) = 0.0, -1, Val(dgv.Rows.Item(EventPosition).Cells(1).Value))
                    ElseIf EventPartIndicator = _EventResponsibility Then
                        BaseNum = Val(dgv.Rows.Item(EventPosition).Cells(12).Value)
                    Else
                        EventNum = IIf(Val(dgv.Rows.Item(EventPosition).Cells(1).Value) = 0.0, -1, Val(dgv.Rows.Item(EventPosition).Cells(1).Value))
                    End If
                    Rate = Val(dgv.Rows.Item(EventPosition).Cells(8).Value)
                    Score = Val(dgv.Rows.Item(EventPosition).Cells(9).Value)
                    ' Rows whose edited value is 0 are skipped entirely.
                    If Score <> 0.0 Then
                        SQL = Resources2.StringTable.GetString2(9808)
                        With cmd
                            .CommandText = SQL
                            .CommandType = CommandType.Text
                            .Connection = AppState.DbConnection
                            With .Parameters
                                .Clear()
                                .AddWithValue(Resources2.StringTable.GetString2(9812), -1)
                                .AddWithValue(Resources2.StringTable.GetString2(9816), PartnerNum)
                                .AddWithValue(Resources2.StringTable.GetString2(9820), PartnerScore)
                                .AddWithValue(Resources2.StringTable.GetString2(9824), EventNum)
                                .AddWithValue(Resources2.StringTable.GetString2(9828), Score)
                                .AddWithValue(Resources2.StringTable.GetString2(9832), _Reference)
                                .AddWithValue(Resources2.StringTable.GetString2(9836), Resources2.StringTable.GetString2(9840))
                                .AddWithValue(Resources2.StringTable.GetString2(9844), BaseNum)
                                .AddWithValue(Resources2.StringTable.GetString2(9848), dgv.Rows.Item(EventPosition).Cells(11).Value)
                            End With
                            .ExecuteNonQuery()
                        End With
                    End If
                Next
            End If

        Catch eSQL As SqlClient.SqlException
            ' Reports the last SQL text that was assigned. For the parameterized paths that is the
            ' command text, not the values.
            AppState.HandleError(Resources2.StringTable.GetString2(9852), eSQL.Message, SQL)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(9856), ex.Message, "")
        Finally
            ' Clears the parameters whether or not the loop finished.
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the current Reference to a named routine as its only parameter. Errors are reported,
    ''' not rethrown, so SaveEntry and LoadSummaryGrid continue after a failure here.
    ''' </summary>
    Public Sub SaveReference()
        Dim MethodName As String = ""
        Dim RoutineParams As Dictionary(Of String, String) = Nothing
        Try
            MethodName = Resources2.StringTable.GetString2(9860)
            RoutineParams = New Dictionary(Of String, String)
            With RoutineParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(9864), Reference)
            End With

            DatabaseModule.ExecuteNonQueryWithParameters(MethodName, RoutineParams)
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(9868), ex.Message, "")
        Finally
            RoutineParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds only the two gated parts that LoadGrid also uses, with no quantity, Base filter or
    ''' amount parts. It then applies the same column layout and finally saves the reference. Column
    ''' 9 is always editable here.
    ''' </summary>
    Public Sub LoadSummaryGrid(ByRef dgv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim SQL As String = ""
        Dim SQLB As String
        Dim SQLR As String = ""
        Dim SQLS As String = ""
        Dim SQLPN As String = ""
        Dim SQLPS As String = ""
        Dim PartnerNum As String = ""
        Dim PartnerScore As String = ""

        Try
            Dim FilterBasesDict As New Dictionary(Of Integer, Integer)
            ' If this check finds no rows, SQL stays empty when it reaches the binding call.
            If DatabaseModule.QueryHasRows(Resources2.StringTable.GetString2(9872) & _RecordId & "") = True Then
                SQLB = Resources2.StringTable.GetString2(9876) & _Series & Resources2.StringTable.GetString2(9880) & _RecordId & Resources2.StringTable.GetString2(9884) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9888)
                SQLR = Resources2.StringTable.GetString2(9892) & SQLB
                ' Runs the list query through GetBaseList, which returns "" on no rows or error.
                PartnerNum = GetBaseList(SQLR)
                SQL = Resources2.StringTable.GetString2(9896) & SQLB
                SQL = SQL & Resources2.StringTable.GetString2(9900)

                SQLB = Resources2.StringTable.GetString2(9904) & _Series & Resources2.StringTable.GetString2(9908) & _RecordId & Resources2.StringTable.GetString2(9912) & Replace(_Reference, "'", "''") & Resources2.StringTable.GetString2(9916)
                SQLPN = Resources2.StringTable.GetString2(9920) & SQLB
                PartnerScore = GetBaseList(SQLPN)
                SQL = SQL & Resources2.StringTable.GetString2(9924) & _EventResponsibility & Resources2.StringTable.GetString2(9928)
                SQL = SQL & SQLB
            End If

            DatabaseModule.BindGridFromQuery(SQL, dgv, False)
            With dgv
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersVisible = False
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(8).Visible = False
                .Columns(10).Visible = False
                .Columns(12).Visible = False
                .Columns(11).Visible = False
                .Columns(3).HeaderText = Localizer.CICache(60, Resources2.StringTable.GetString2(9932))
                .Columns(4).HeaderText = Localizer.CICache(61, Resources2.StringTable.GetString2(9936))
                .Columns(5).HeaderText = Localizer.CICache(2373, Resources2.StringTable.GetString2(9940))

                With .Columns(5)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = True
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Unlike LoadGrid, column 9 stays editable regardless of delta mode.
                    .ReadOnly = False
                End With
                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(7).Width = 100
                .Columns(9).Width = 100
                .Columns(3).Width = 72
                .Columns(4).Width = 72
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgv, 2, 13)
            End With

            ' Runs only after binding and formatting succeed. An exception above skips saving the
            ' reference.
            SaveReference()
        Catch eSQL As SqlClient.SqlException
            ' Errors from this method carry _ErrorCaption as a prefix. The SQL is included for
            ' database errors.
            AppState.HandleError(_ErrorCaption & Resources2.StringTable.GetString2(9944), eSQL.Message, SQL)
        Catch ex As Exception
            AppState.HandleError(_ErrorCaption & Resources2.StringTable.GetString2(9948), ex.Message, "")
        End Try

    End Sub


End Class
