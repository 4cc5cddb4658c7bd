' Holds the values of one sales entry and moves data between them, the database reached through
' AppState.DbConnection, and the screen. Callers set the properties first. Save and
' SaveSlotAssignment then send those values as parameters to SQL text taken from the string table.
' DeleteRecord, LoadGrid and LoadTable remove or read rows, and TryCreateEntry and TryAmendEntry
' run stored procedures and turn their output result into True or False. BuildSchedule splits a
' quantity into priced, taxed lines in a new DataTable, and each database method catches its own
' exceptions and reports them through AppState.HandleError, prefixed with the translated name held
' in mstrClassName.
Imports ZALDETIA.Language
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient


''' <summary>
''' The properties are plain backing fields with no checks, so any value is accepted here, including
''' zero, negative or Nothing. A value only takes on meaning when a save method turns it into a
''' parameter.
''' </summary>
Public Class SalesEntry

    ''' <summary>
    ''' Prefix for every error location passed to AppState.HandleError. It is typed Object, so each
    ''' &amp; join with a string-table suffix is resolved at run time.
    ''' </summary>
    Private mstrClassName As Object

    Sub New()
        ' Translated once at construction, so the prefix keeps whatever language was active when
        ' the instance was built.
        mstrClassName = LanguageSupport.Translate("Estimate")
    End Sub

#Region "Properties"
    Private mDate As Date
    ''' <summary>
    ''' Bracketed because Date is a Visual Basic keyword. When ShowParameters is set, Save appends a
    ''' time to CStr(mDate). That text only parses if mDate carries no time of day, because CStr
    ''' includes the time whenever it is not midnight.
    ''' </summary>
    Public Property [Date]() As Date
        Get
            Return mDate
        End Get
        Set(ByVal value As Date)
            mDate = value
        End Set
    End Property

    Private mReference As String
    Public Property Reference() As String
        Get
            Return mReference
        End Get
        Set(ByVal value As String)
            mReference = value
        End Set
    End Property

    Private mRemarks As String
    Public Property Remarks() As String
        Get
            Return mRemarks
        End Get
        Set(ByVal value As String)
            mRemarks = value
        End Set
    End Property

    Private mSequence As Integer
    Public Property Sequence() As Integer
        Get
            Return mSequence
        End Get
        Set(ByVal value As Integer)
            mSequence = value
        End Set
    End Property

    Private mPrice As Double
    Public Property Price() As Double
        Get
            Return mPrice
        End Get
        Set(ByVal value As Double)
            mPrice = value
        End Set
    End Property

    Private mDiscount As Double
    Public Property Discount() As Double
        Get
            Return mDiscount
        End Get
        Set(ByVal value As Double)
            mDiscount = value
        End Set
    End Property

    Private mTax As Double
    Public Property Tax() As Double
        Get
            Return mTax
        End Get
        Set(ByVal value As Double)
            mTax = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given; no method here derives it from Price, Discount or Tax.
    ''' </summary>
    Private mTotal As Double
    Public Property Total() As Double
        Get
            Return mTotal
        End Get
        Set(ByVal value As Double)
            mTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as 1 or 0 by both save methods, in the same way as IsCancelled, IsCredit, IsVoid and
    ''' IsLocked.
    ''' </summary>
    Private mIsPaid As Boolean
    Public Property IsPaid() As Boolean
        Get
            Return mIsPaid
        End Get
        Set(ByVal value As Boolean)
            mIsPaid = value
        End Set
    End Property
    Private mIsCredit As Boolean
    Public Property IsCredit() As Boolean
        Get
            Return mIsCredit
        End Get
        Set(ByVal value As Boolean)
            mIsCredit = value
        End Set
    End Property
    Private mBalance As Double
    Public Property Balance() As Double
        Get
            Return mBalance
        End Get
        Set(ByVal value As Double)
            mBalance = value
        End Set
    End Property
    Private mReason As String
    Public Property Reason() As String
        Get
            Return mReason
        End Get
        Set(ByVal value As String)
            mReason = value
        End Set
    End Property
    Private mIsVoid As Boolean
    Public Property IsVoid() As Boolean
        Get
            Return mIsVoid
        End Get
        Set(ByVal value As Boolean)
            mIsVoid = value
        End Set
    End Property
    ''' <summary>
    ''' Passed through unchanged by both save methods; nothing here ties it to Price or Total.
    ''' </summary>
    Private mUnits As Integer
    Public Property Units() As Integer
        Get
            Return mUnits
        End Get
        Set(ByVal value As Integer)
            mUnits = value
        End Set
    End Property

    ''' <summary>
    ''' Both save methods write a value of zero or less as DBNull, so 0 means no number rather than
    ''' the number zero. EndNumber follows the same rule.
    ''' </summary>
    Private mStartNumber As Integer
    Public Property StartNumber() As Integer
        Get
            Return mStartNumber
        End Get
        Set(ByVal value As Integer)
            mStartNumber = value
        End Set
    End Property
    Private mEndNumber As Integer
    Public Property EndNumber() As Integer
        Get
            Return mEndNumber
        End Get
        Set(ByVal value As Integer)
            mEndNumber = value
        End Set
    End Property

    Private mIsCancelled As Boolean
    Public Property IsCancelled() As Boolean
        Get
            Return mIsCancelled
        End Get
        Set(ByVal value As Boolean)
            mIsCancelled = value
        End Set
    End Property

    ''' <summary>
    ''' SaveSlotAssignment compares this with -1 when the id is 0, 1 or 4, and the result picks the
    ''' code sent with the row.
    ''' </summary>
    Private mSlot1 As Integer
    Public Property Slot1() As Integer
        Get
            Return mSlot1
        End Get
        Set(ByVal value As Integer)
            mSlot1 = value
        End Set
    End Property

    ''' <summary>
    ''' SaveSlotAssignment uses this two ways. A value of -1 helps pick the code for ids 0, 1, 4 and
    ''' 2. Separately, any value above zero is sent as its own parameter and anything else as
    ''' DBNull, so a -1 reaches the database as DBNull.
    ''' </summary>
    Private mSlot2 As Integer
    Public Property Slot2() As Integer
        Get
            Return mSlot2
        End Get
        Set(ByVal value As Integer)
            mSlot2 = value
        End Set
    End Property

    ''' <summary>
    ''' SaveSlotAssignment compares this with -1 for ids 2 and 3.
    ''' </summary>
    Private mSlot3 As Integer
    Public Property Slot3() As Integer
        Get
            Return mSlot3
        End Get
        Set(ByVal value As Integer)
            mSlot3 = value
        End Set
    End Property

    ''' <summary>
    ''' Acts as the gate for SaveSlotAssignment. When it is 0 nothing is written; any other value,
    ''' negative included, is sent as is.
    ''' </summary>
    Private mSlot4 As Integer
    Public Property Slot4() As Integer
        Get
            Return mSlot4
        End Get
        Set(ByVal value As Integer)
            mSlot4 = value
        End Set
    End Property

    Private mComment As String
    Public Property Comment() As String
        Get
            Return mComment
        End Get
        Set(ByVal value As String)
            mComment = value
        End Set
    End Property

    Private mIsLocked As Boolean
    Public Property IsLocked() As Boolean
        Get
            Return mIsLocked
        End Get
        Set(ByVal value As Boolean)
            mIsLocked = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Deletes by code. strZone becomes part of the SQL text between two string-table fragments,
    ''' while strCode goes in as a parameter. AppState.DbConnection must already be open: a closed
    ''' connection makes ExecuteNonQuery throw, which the general handler only reports, so the
    ''' caller gets no sign of failure.
    ''' </summary>
    Public Sub DeleteRecord(ByVal strZone As String, ByVal strCode As String)
        Dim Command As SqlCommand
        Try
            Command = New SqlCommand
            With Command
                Dim strSQL As String = ResourceStrings.StringTable.GetString(52764) & strZone & ResourceStrings.StringTable.GetString(52768)
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52772), strCode)
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            ' SQL errors and other errors are reported with different string-table suffixes, which
            ' lets the log tell them apart. Most methods below repeat this pattern.
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(52776), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(52780), ex.Message, "")
        Finally
            Command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the entry from the current property values through SQL text from the string table.
    ''' Every property should be set first, because unset strings are Nothing and unset numbers are
    ''' 0. Nothing is returned, so a failure shows only through AppState.HandleError.
    ''' </summary>
    Public Sub Save()
        Dim Command As SqlCommand
        Dim strSQL As String
        Dim dtmDate As Date
        Try
            Command = New SqlCommand
            With Command
                strSQL = ResourceStrings.StringTable.GetString(52784)
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' IIf evaluates both branches and returns Object, so the number is boxed. A value
                ' of zero or less becomes DBNull: StartNumber 0 sends NULL, while 120 sends 120.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52788), IIf(mStartNumber > 0, mStartNumber, DBNull.Value))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52792), IIf(mEndNumber > 0, mEndNumber, DBNull.Value))
                ' The module id comes from shared application state, not from this object.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52796), AppState.ClientModuleId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52800), mUnits)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52804), mSequence)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52808), mPrice)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52812), mDiscount)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52816), mTax)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52820), mTotal)
                ' The timestamp is built one of two ways. With ShowParameters set, the clock time
                ' is shifted by AppState.ApplyTimeOffset and checked against the reference date.
                ' Without it, the raw clock parts are appended to the entry's date.
                If AppSettings.ShowParameters Then
                    ' Joins the entry's day with the current time in ShortTimePattern and parses
                    ' the text back. The result is the entry date at the present clock time, to
                    ' the precision that pattern shows.
                    dtmDate = CDate(CStr(mDate) & ResourceStrings.StringTable.GetString(52824) & Format(Now, AppState.ShortTimePattern))
                    dtmDate = AppState.ApplyTimeOffset(dtmDate)
                    ' If the shifted value, once formatted, compares later than the formatted
                    ' ReferenceDate, it is rebuilt from the entry's day and the shifted clock
                    ' time, so only the time keeps the offset. Example: an entry whose shifted
                    ' value lands at 00:30 of the following day goes back to the entry's own day
                    ' at 00:30.
                    If DateFormatting.FormatDate(CStr(dtmDate), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                        dtmDate = CDate(CStr(mDate) & ResourceStrings.StringTable.GetString(52828) & Format(dtmDate, AppState.ShortTimePattern))
                    End If
                    ' Sent as the formatted date, then a string-table separator, then the time in
                    ' TimeDisplayFormat.
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52832), DateFormatting.FormatDate(CStr(dtmDate), False, True, True) & ResourceStrings.StringTable.GetString(52836) & Format(dtmDate, AppState.TimeDisplayFormat))
                Else
                    ' Hour, Minute and Second are integers, so no zero padding is applied. A clock
                    ' reading of 9:05:03 is sent as 9, 5 and 3 joined by string-table separators.
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52840), DateFormatting.FormatDate(CStr(mDate), False, True, True) & ResourceStrings.StringTable.GetString(52844) & DateTime.Now.Hour & ResourceStrings.StringTable.GetString(52848) & DateTime.Now.Minute & ResourceStrings.StringTable.GetString(52852) & DateTime.Now.Second)
                End If
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52856), mRemarks)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52860), IIf(mIsPaid, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52864), IIf(mIsCancelled, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52868), IIf(mIsCredit, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52872), mReason)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52876), IIf(mIsVoid, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52880), IIf(mIsLocked, 1, 0))
                ' This parameter always receives an empty string.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52884), "")
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52892), mComment)
                ' This parameter and the next one both receive AppState.ShiftId.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52896), AppState.ShiftId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52900), AppState.ShiftId)
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(52904), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(52908), ex.Message, "")
        Finally
            Command = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes the entry together with a three-letter code chosen from intID and the Slot values.
    ''' Unlike Save, it sends the formatted date without a time and adds Slot2 and Slot4 as
    ''' parameters. strSQL is declared before the Try so that the SQL error handler can include it.
    ''' </summary>
    Public Sub SaveSlotAssignment(ByVal intID As Integer)
        Dim Command As SqlCommand
        Dim strSQL As String = ""
        Try
            ' A Slot4 of 0 means there is nothing to assign, so the method returns before any
            ' command is built; the Finally block still runs.
            If mSlot4 = 0 Then
                Exit Sub
            End If
            Command = New SqlCommand
            With Command
                strSQL = ResourceStrings.StringTable.GetString(52912)
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Ids 0, 1 and 4 share one rule. Slot1 -1 with Slot2 -1 gives SIP, Slot1 -1 with
                ' Slot2 7 gives SIC, and any Slot1 other than -1 gives SIG. Each branch looks up
                ' its own parameter name in the string table. An id outside 0 to 4 adds no code
                ' parameter at all.
                If intID = 1 Or intID = 4 Or intID = 0 Then
                    If mSlot1 = -1 Then
                        If mSlot2 = -1 Then
                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52916), "SIP")
                        Else
                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52924), "SIC")
                        End If
                    Else
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52932), "SIG")
                    End If
                ElseIf intID = 2 Then
                    ' Id 2 applies the same pattern one slot later: Slot2 and Slot3 both -1 give
                    ' SDP, Slot2 -1 alone gives SDC, and anything else gives SDG.
                    If mSlot2 = -1 Then
                        If mSlot3 = -1 Then
                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52940), "SDP")
                        Else
                            .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52948), "SDC")
                        End If
                    Else
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52956), "SDG")
                    End If
                ElseIf intID = 3 Then
                    ' Id 3 checks Slot3 only: -1 gives SRV and anything else gives SRG.
                    If mSlot3 = -1 Then
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52964), "SRV")
                    Else
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52972), "SRG")
                    End If
                End If
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52980), IIf(mStartNumber > 0, mStartNumber, DBNull.Value))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52984), IIf(mEndNumber > 0, mEndNumber, DBNull.Value))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52988), AppState.ClientModuleId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52992), mUnits)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(52996), mSequence)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53000), mPrice)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53004), mDiscount)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53008), mTax)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53012), mTotal)
                ' Sends the date only; unlike Save, no time of day is appended.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53016), DateFormatting.FormatDate(CStr(mDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53020), mRemarks)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53024), IIf(mIsPaid, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53028), IIf(mIsCancelled, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53032), IIf(mIsCredit, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53036), mReason)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53040), IIf(mIsVoid, 1, 0))
                ' Only positive Slot2 values are stored. Both 0 and the -1 used in the code choice
                ' above become DBNull.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53044), IIf(mSlot2 > 0, mSlot2, DBNull.Value))
                ' Always non-zero here because of the check at the top of the method.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53048), mSlot4)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53052), IIf(mIsLocked, 1, 0))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53056), AppState.ShiftId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53060), mComment)
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            ' Only the SQL error path passes the statement text on to HandleError.
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53064), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53068), ex.Message, "")
        Finally
            Command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgvEstimate with the rows for strCode, then lays the grid out by column position.
    ''' strCode is embedded in the query text with each single quote doubled, so AB'C becomes AB''C
    ''' and the quote does not end the SQL literal. The layout needs at least 29 columns, since
    ''' index 28 is touched; a narrower result throws at the first missing index, is reported, and
    ''' the remaining layout steps are not applied.
    ''' </summary>
    Public Sub LoadGrid(ByVal strCode As String, ByRef dgvEstimate As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Dim strSQL As String = ""
        Dim i As Integer
        Try
            strSQL = ResourceStrings.StringTable.GetString(53072) & Replace(strCode, "'", "''") & ResourceStrings.StringTable.GetString(53076)

            ' The grid must be bound before the column settings below, because they address
            ' columns that exist only after binding.
            Call DatabaseModule.BindGridFromQuery(strSQL, dgvEstimate, True)

            With dgvEstimate
                ' Columns 7, 10 and 14 through 28 are hidden, and column 1 is made visible
                ' explicitly.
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
                .Columns(23).Visible = False
                .Columns(24).Visible = False
                .Columns(25).Visible = False
                .Columns(1).Visible = True
                .Columns(10).Visible = False
                .Columns(26).Visible = False
                .Columns(27).Visible = False
                .Columns(28).Visible = False
                ' Fixed widths in pixels for the visible columns. Column 13 is sized last by
                ' SalesHelpers.CalculateGridRemainingWidth, which receives the grid, the column
                ' index 13 and the value 6.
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
                .Columns(13).Width = SalesHelpers.CalculateGridRemainingWidth(dgvEstimate, 13, 6)
                With .Columns(5)
                    ' Columns 5, 6 and 8 take display formats from the string table, and column 11
                    ' uses AppState.AmountFormat. All four are right-aligned.
                    .DefaultCellStyle.Format = ResourceStrings.StringTable.GetString(53080)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Format = ResourceStrings.StringTable.GetString(53084)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(8)
                    .DefaultCellStyle.Format = ResourceStrings.StringTable.GetString(53088)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(11)
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                ' Columns 9, 10, 14 and 18 are centred in both cells and headers. Columns 10, 14
                ' and 18 are hidden above, so their alignment only shows if they are made visible
                ' later.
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
                ' Header texts come from MessageCatalog by id, with a second text passed alongside
                ' each id. Column 7's header is built from AppState.ImportFileName even though
                ' that column is hidden, and column 12 gets no header.
                .Columns(1).HeaderText = MessageCatalog.GetText(5, "Costs")
                .Columns(2).HeaderText = MessageCatalog.GetText(22, "Line Status")
                .Columns(3).HeaderText = MessageCatalog.GetText(23, "TechCode")
                .Columns(4).HeaderText = MessageCatalog.GetText(24, "Closing Date")
                .Columns(5).HeaderText = MessageCatalog.GetText(25, "Account Type")
                .Columns(6).HeaderText = MessageCatalog.GetText(26, "Account Code")
                .Columns(7).HeaderText = AppState.ImportFileName & ResourceStrings.StringTable.GetString(53116)
                .Columns(8).HeaderText = MessageCatalog.GetText(28, "Qty")
                .Columns(9).HeaderText = MessageCatalog.GetText(29, "Unit Price")
                .Columns(10).HeaderText = MessageCatalog.GetText(30, "Order")
                .Columns(11).HeaderText = MessageCatalog.GetText(31, "Contract Start")
                .Columns(13).HeaderText = MessageCatalog.GetText(32, "Description")
                .Columns(12).HeaderText = ""
            End With
            ' Each row whose cell in a string-table-named column equals the text True is painted
            ' red through its row style. The loop covers every bound row, so it depends on the
            ' same binding as the layout.
            For i = 0 To dgvEstimate.Rows.Count - 1
                If dgvEstimate.Rows(i).Cells(ResourceStrings.StringTable.GetString(53144)).Value = "True" Then
                    dgvEstimate.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                End If
            Next
        Catch ex As Exception
            ' This method has a single handler, so SQL errors and other errors share one message
            ' suffix.
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53152), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads rows into the caller's DataTable, choosing between two queries by whether
    ''' AppState.WorkingDate is after the reference date, then keys the table on one named column.
    ''' Both queries receive the same two parameters. The table is not cleared first; on a later
    ''' call, the key set by an earlier one lets DataTable.Load merge rows with the same key instead
    ''' of adding them.
    ''' </summary>
    Public Sub LoadTable(ByRef dtCurrency As DataTable)
        Dim Command As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim PrimaryKey(0) As DataColumn
        Dim strSQL As String
        Try
            Command = New SqlCommand
            ' Val reads the leading digits of each text, so the test is numeric. A working value
            ' of 105 against a reference of 104 picks the first query, while equal values pick the
            ' second.
            If Val(AppState.WorkingDate) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                strSQL = ResourceStrings.StringTable.GetString(53156)
            Else
                strSQL = ResourceStrings.StringTable.GetString(53160)
            End If
            With Command
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53164), AppState.WorkingDate)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53168), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                dr = .ExecuteReader
                ' An empty result leaves the table and its key untouched. When rows come back,
                ' setting PrimaryKey throws if the key column holds duplicates or nulls, and that
                ' error is then reported.
                If dr.HasRows Then
                    dtCurrency.Load(dr)
                    PrimaryKey(0) = dtCurrency.Columns(ResourceStrings.StringTable.GetString(53172))
                    dtCurrency.PrimaryKey = PrimaryKey
                End If
            End With
        Catch ex As SqlException
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53176), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53180), ex.Message, "")
        Finally
            ' The reader is closed here on every path, which frees the shared connection for the
            ' next command.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            Command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a stored procedure named in the string table and returns True only when its output
    ''' parameter comes back as 0. The procedure receives the ShowParameters flag, a current
    ''' timestamp shifted by ApplyTimeOffset, the formatted reference date, the code and the
    ''' formatted dtmDate. It also gets the three ids and intChildFieldID, which defaults to 0. Any
    ''' exception or non-zero result is reported and yields False.
    ''' </summary>
    Public Function TryCreateEntry(ByVal strCode As String, ByVal wkID As Integer, ByVal ckyID As Integer, ByVal wkcID As Integer, ByVal dtmDate As Date, _
                            Optional ByVal intChildFieldID As Integer = 0) As Boolean
        Dim Command As SqlCommand
        Dim dtmNow As Date
        Try
            Command = New SqlCommand
            With Command
                .Connection = AppState.DbConnection
                .CommandText = ResourceStrings.StringTable.GetString(53184)
                .CommandType = CommandType.StoredProcedure
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53188), AppSettings.ShowParameters)
                ' Today's date in dateFormat is joined with the current time in ShortTimePattern,
                ' parsed back and then shifted. The result is sent as the formatted date, a
                ' separator and the time in TimeDisplayFormat.
                dtmNow = CDate(Format(Now, AppState.dateFormat) & ResourceStrings.StringTable.GetString(53192) & Format(Now, AppState.ShortTimePattern))
                dtmNow = AppState.ApplyTimeOffset(dtmNow)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53196), DateFormatting.FormatDate(CStr(dtmNow), False, True, True) & ResourceStrings.StringTable.GetString(53200) & Format(dtmNow, AppState.TimeDisplayFormat))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53204), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53208), strCode)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53212), DateFormatting.FormatDate(CStr(dtmDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53216), wkID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53220), ckyID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53224), wkcID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53228), intChildFieldID)
                ' Added with the value 0 so its type is inferred as an integer, then switched to
                ' Output so the procedure can write its result into it.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53232), 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' The result is read back by name after execution. Any non-zero value counts as
                ' failure, and that value is included in the report.
                If .Parameters.Item(ResourceStrings.StringTable.GetString(53236)).Value <> 0 Then
                    AppState.HandleError(mstrClassName & "File: " & Err.Source, "Result: " & .Parameters(ResourceStrings.StringTable.GetString(53248)).Value, "")
                    Return False
                End If
            End With
            ' Reached only when the procedure ran and returned 0.
            Return True
        Catch ex As SqlException
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53252), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53256), ex.Message, "")
            Return False
        Finally
            Command = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as TryCreateEntry against a different stored procedure and without the
    ''' child field id. It returns True only when the output result is 0, and False after reporting
    ''' any exception or non-zero result.
    ''' </summary>
    Public Function TryAmendEntry(ByVal strCode As String, ByVal wkID As Integer, ByVal ckyID As Integer, ByVal wkcID As Integer, ByVal dtmDate As Date) As Boolean
        Dim Command As SqlCommand
        Dim dtmNow As Date
        Try
            Command = New SqlCommand
            With Command
                .Connection = AppState.DbConnection
                .CommandText = ResourceStrings.StringTable.GetString(53260)
                .CommandType = CommandType.StoredProcedure
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53264), AppSettings.ShowParameters)
                dtmNow = CDate(Format(Now, AppState.dateFormat) & ResourceStrings.StringTable.GetString(53268) & Format(Now, AppState.ShortTimePattern))
                dtmNow = AppState.ApplyTimeOffset(dtmNow)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53272), DateFormatting.FormatDate(CStr(dtmNow), False, True, True) & ResourceStrings.StringTable.GetString(53276) & Format(dtmNow, AppState.TimeDisplayFormat))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53280), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53284), strCode)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53288), DateFormatting.FormatDate(CStr(dtmDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53292), wkID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53296), ckyID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53300), wkcID)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53304), 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' A non-zero result is reported with its value and turned into False.
                If .Parameters.Item(ResourceStrings.StringTable.GetString(53308)).Value <> 0 Then
                    AppState.HandleError(mstrClassName & "File: " & Err.Source, "Result: " & .Parameters(ResourceStrings.StringTable.GetString(53320)).Value, "")
                    Return False
                End If
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53324), ex.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53328), ex.Message, "")
            Return False
        Finally
            Command = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits intQty units of a product line into priced lines in a new dtSA, then adds tax and a
    ''' total to each line and fills the ByRef outputs. Lines come either as a single line at the
    ''' product price or, in tiered mode, as product-price gap lines alternating with block-price
    ''' lines. blnMultiLine is True when more than one line results. strSA carries the period text
    ''' when any line uses it. On error, the outputs keep whatever was set before the failure.
    ''' </summary>
    Public Sub BuildSchedule(ByVal strCode As String, ByVal intProductLineID As Integer, ByVal intQty As Integer, ByVal dtmDate As Date, ByVal blnGST As Boolean, ByVal dblExRate As Double, ByVal blnOption As Boolean, ByVal blnIsNoGST As Boolean, _
                                    ByRef dblQty As Double, ByRef dblAmount As Double, ByRef blnMultiLine As Boolean, ByRef dtSA As DataTable, ByRef strSA As String)
        Dim intBlockQty As Integer
        Dim dblAmount1 As Double
        Dim dblProductPrice As Double
        Dim Command As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim param As Dictionary(Of String, String)
        Dim _FromDate As Date
        Dim _ToDate As Date
        Dim _Frequency As Integer
        Dim aParallelMode(3) As Integer
        Dim intTotalQty As Integer
        Dim intContractBillingQty As Integer
        Dim intBacklog As Integer = 0
        Dim intRowNumber As Integer = 1
        Dim dtwSA As DataRow
        Dim strMANSA As String = ""
        Dim commandText As String
        Dim intBacklogQty As Integer
        Try
            ' The outputs are reset before any query runs. A failure before the final totalling
            ' loop therefore leaves strSA empty and dblAmount at 0.
            param = New Dictionary(Of String, String)
            strSA = ""
            dblAmount = 0
            dtSA = New DataTable
            ' Columns added without a type hold strings, so numbers written into them are stored
            ' as text and read back with Val later on.
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53332))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53336))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53340))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53344))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53348))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53352))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53356))
            dtSA.Columns.Add(ResourceStrings.StringTable.GetString(53360))
            blnMultiLine = False
            ' Takes one digit per position of AppState.ViewName; Val gives 0 for a non-digit or
            ' missing character. Only the first digit steers the branches below: 0 gives a single
            ' line, and 1 enables tiered pricing.
            aParallelMode(0) = CInt(Val(Mid(AppState.ViewName, 1, 1)))
            aParallelMode(1) = CInt(Val(Mid(AppState.ViewName, 2, 1)))
            aParallelMode(2) = CInt(Val(Mid(AppState.ViewName, 3, 1)))
            aParallelMode(3) = CInt(Val(Mid(AppState.ViewName, 4, 1)))
            ' The product line id is placed in the SQL text. Val gives 0 when the query returns
            ' non-numeric text, and the unit price is then 0.
            commandText = ResourceStrings.StringTable.GetString(53364) & intProductLineID & ResourceStrings.StringTable.GetString(53368)
            dblProductPrice = Val(DatabaseModule.QueryString(commandText))
            ' Mode 0 turns the whole quantity into one line at the product price with empty period
            ' text. For example, 12 units at 4.5 give an amount of 54.
            If aParallelMode(0) = 0 Then
                dtwSA = dtSA.NewRow
                dtwSA.Item(ResourceStrings.StringTable.GetString(53372)) = intRowNumber
                intRowNumber = intRowNumber + 1
                dtwSA.Item(ResourceStrings.StringTable.GetString(53376)) = intQty
                dtwSA.Item(ResourceStrings.StringTable.GetString(53380)) = dblProductPrice
                dtwSA.Item(ResourceStrings.StringTable.GetString(53384)) = dblProductPrice * intQty
                dtwSA.Item(ResourceStrings.StringTable.GetString(53388)) = ""
                dtSA.Rows.Add(dtwSA)
                dtwSA = Nothing
            ElseIf DatabaseModule.QueryInt(ResourceStrings.StringTable.GetString(53392), ResourceStrings.StringTable.GetString(53396) & intProductLineID & ResourceStrings.StringTable.GetString(53400)) = 0 Then
                dtwSA = dtSA.NewRow
                dtwSA.Item(ResourceStrings.StringTable.GetString(53404)) = intRowNumber
                intRowNumber = intRowNumber + 1
                dtwSA.Item(ResourceStrings.StringTable.GetString(53408)) = intQty
                dtwSA.Item(ResourceStrings.StringTable.GetString(53412)) = dblProductPrice
                dtwSA.Item(ResourceStrings.StringTable.GetString(53416)) = dblProductPrice * intQty
                dtwSA.Item(ResourceStrings.StringTable.GetString(53420)) = ""
                dtSA.Rows.Add(dtwSA)
                dtwSA = Nothing
            Else
                ' blnIsNoGST only chooses which period query runs; both queries take the formatted
                ' date and the code.
                If blnIsNoGST = True Then
                    commandText = ResourceStrings.StringTable.GetString(53424)
                Else
                    commandText = ResourceStrings.StringTable.GetString(53428)
                End If
                Command = New SqlCommand
                With Command
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = commandText
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53432), DateFormatting.FormatDate(CStr(dtmDate), False, True, True))
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(53436), strCode)
                    dr = .ExecuteReader()
                    ' Only the first returned row is read, giving the from date, to date,
                    ' frequency and period text.
                    If dr.HasRows Then
                        dr.Read()
                        _FromDate = CDate(dr.Item(ResourceStrings.StringTable.GetString(53440)))
                        _ToDate = CDate(dr.Item(ResourceStrings.StringTable.GetString(53444)))
                        _Frequency = CInt(dr.Item(ResourceStrings.StringTable.GetString(53448)))
                        strMANSA = CStr(dr.Item(ResourceStrings.StringTable.GetString(53452)))
                    Else
                        ' No period covers the date, so one line is added at the product price.
                        ' intQty is then set to 0, which skips the tiered pass below.
                        dtwSA = dtSA.NewRow()
                        dtwSA(ResourceStrings.StringTable.GetString(53456)) = intRowNumber
                        intRowNumber = intRowNumber + 1
                        dtwSA(ResourceStrings.StringTable.GetString(53460)) = intQty
                        dtwSA(ResourceStrings.StringTable.GetString(53464)) = dblProductPrice
                        dtwSA(ResourceStrings.StringTable.GetString(53468)) = dblProductPrice * intQty
                        dtwSA(ResourceStrings.StringTable.GetString(53472)) = ""
                        dtSA.Rows.Add(dtwSA)
                        dtwSA = Nothing
                        intQty = 0
                    End If
                End With
                ' Closed before the next reader opens, because by default a connection allows only
                ' one open reader at a time.
                dr.Close()
                Command = Nothing
                If intQty > 0 Then
                    commandText = ResourceStrings.StringTable.GetString(53476)
                    param.Clear()
                    param.Add(ResourceStrings.StringTable.GetString(53480), DateFormatting.FormatDate(CStr(_FromDate), False, True, True))
                    param.Add(ResourceStrings.StringTable.GetString(53484), DateFormatting.FormatDate(CStr(_ToDate), False, True, True))
                    param.Add(ResourceStrings.StringTable.GetString(53488), CStr(intProductLineID))
                    param.Add(ResourceStrings.StringTable.GetString(53492), strCode)
                    ' Gets the units already counted for this product and code within the period.
                    ' CInt throws on an empty or non-numeric result, which sends the method to the
                    ' handler.
                    intBacklog = CInt(DatabaseModule.ExecuteScalarString(commandText, param))
                    ' intBacklog is used up as the loop runs, so the original count is kept in
                    ' intBacklogQty.
                    intBacklogQty = intBacklog
                    ' Only mode 1 has a case here. Any other non-zero first digit adds no lines at
                    ' this point, leaving dtSA empty for a product that reached this branch.
                    Select Case aParallelMode(0)
                        Case 1
                            ' Frequency and product line id go into the SQL text. Each returned
                            ' row is used as one block, with a boundary value, a block quantity
                            ' and a block price, and the rows are walked in the order returned.
                            commandText = ResourceStrings.StringTable.GetString(53496) & _Frequency & ResourceStrings.StringTable.GetString(53500) & intProductLineID & ResourceStrings.StringTable.GetString(53504)
                            Command = New SqlCommand
                            With Command
                                .CommandType = CommandType.Text
                                .CommandText = commandText
                                .Connection = AppState.DbConnection
                                dr = .ExecuteReader()
                            End With
                            ' intTotalQty counts the period's units already placed before the
                            ' current block, backlog included.
                            intTotalQty = 0
                            If dr.HasRows Then
                                ' Example with product price 10, 25 units, no backlog and two rows
                                ' (boundary 11, block 10, price 8; boundary 21, block 10, price
                                ' 6). Row one gives 10 units at 10 and 10 units at 8. Row two
                                ' gives 0 gap units and 5 units at 6, so three lines totalling
                                ' 210.
                                Do While dr.Read()
                                    dblAmount1 = 0
                                    intBlockQty = CInt(dr.Item(ResourceStrings.StringTable.GetString(53508)))
                                    ' Backlog handling runs only while intBacklog is positive, and
                                    ' it comes before the normal split for the row.
                                    If intBacklog > 0 Then
                                        ' The backlog ends before this block starts, so the units
                                        ' between the backlog and the boundary are billed at the
                                        ' product price, capped at intQty. Example: backlog 3,
                                        ' boundary 11 and quantity 10 give 11-1-3 = 7 units.
                                        ' intTotalQty becomes 10, and 3 units remain for this
                                        ' row's normal split.
                                        If dr.Item(ResourceStrings.StringTable.GetString(53512)) - 1 > intTotalQty + intBacklog Then
                                            intContractBillingQty = CInt(dr.Item(ResourceStrings.StringTable.GetString(53516)) - 1 - intBacklogQty)
                                            If intQty < intContractBillingQty Then
                                                intContractBillingQty = intQty
                                            End If
                                            If intContractBillingQty > 0 Then
                                                dblAmount1 = intContractBillingQty * dblProductPrice
                                                dtwSA = dtSA.NewRow
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53520)) = intRowNumber
                                                intRowNumber = intRowNumber + 1
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53524)) = intContractBillingQty
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53528)) = dblProductPrice
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53532)) = dblAmount1
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53536)) = ""
                                                dtSA.Rows.Add(dtwSA)
                                                intTotalQty = intTotalQty + intContractBillingQty + intBacklog
                                                intQty = intQty - intContractBillingQty
                                            End If
                                            ' Everything was billed in the gap before the block,
                                            ' so nothing is left for this row or later rows.
                                            If intQty = 0 Then
                                                Exit Do
                                            End If
                                            ' The backlog is used up, so the check below is
                                            ' skipped and this row goes on to the normal split.
                                            intBacklog = 0
                                        Else
                                            ' The backlog reaches into or past this block. The
                                            ' position is set to the block start, and intBacklog
                                            ' becomes the part of the backlog beyond it. Example:
                                            ' backlog 15 and boundary 11 give intTotalQty 10 and
                                            ' intBacklog 5.
                                            intTotalQty = CInt(dr.Item(ResourceStrings.StringTable.GetString(53540)) - 1)
                                            intBacklog = CInt(intBacklogQty - (dr.Item(ResourceStrings.StringTable.GetString(53544)) - 1))
                                        End If
                                        If intBacklog > 0 Then
                                            ' A block wholly covered by the backlog is skipped
                                            ' without a line, and the next row works from
                                            ' intBacklogQty again.
                                            If intBacklog >= intBlockQty Then
                                                intTotalQty = intTotalQty + intBlockQty
                                                intBacklog = intBacklog - intBlockQty
                                                Continue Do
                                            End If
                                            ' For a partly covered block, only the free part
                                            ' (block quantity minus backlog) is billed at the
                                            ' block price, or intQty if that is smaller. Example:
                                            ' block 10, backlog 5 and quantity 10 give 5 units at
                                            ' the block price, with 5 units left for later rows.
                                            dtwSA = dtSA.NewRow
                                            dtwSA.Item(ResourceStrings.StringTable.GetString(53548)) = intRowNumber
                                            intRowNumber = intRowNumber + 1
                                            dtwSA.Item(ResourceStrings.StringTable.GetString(53552)) = Val(dr.Item(ResourceStrings.StringTable.GetString(53556)))
                                            intContractBillingQty = intBlockQty - intBacklog
                                            ' When intQty equals the free part exactly, it takes
                                            ' the else branch, which bills everything and leaves
                                            ' the loop.
                                            If intQty > intContractBillingQty Then
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53560)) = intContractBillingQty
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53564)) = intContractBillingQty * Val(dr.Item(ResourceStrings.StringTable.GetString(53568)))
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53572)) = strMANSA
                                                dtSA.Rows.Add(dtwSA)
                                            Else
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53576)) = intQty
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53580)) = intQty * Val(dr.Item(ResourceStrings.StringTable.GetString(53584)))
                                                dtwSA.Item(ResourceStrings.StringTable.GetString(53588)) = strMANSA
                                                dtSA.Rows.Add(dtwSA)
                                                intQty = 0
                                                Exit Do
                                            End If
                                            ' After a partial block, the position moves to the end
                                            ' of the block and the backlog is cleared, so later
                                            ' rows use the normal split.
                                            intTotalQty = intTotalQty + intBlockQty
                                            intQty = intQty - intContractBillingQty
                                            intBacklog = 0
                                            Continue Do
                                        End If
                                    End If
                                    ' Normal split: if the boundary lies beyond all remaining
                                    ' units, they are billed at the product price and the loop
                                    ' ends. Example: position 0, 5 units and boundary 11 give 11 >
                                    ' 5, so 5 units at the product price.
                                    If dr.Item(ResourceStrings.StringTable.GetString(53592)) > intTotalQty + intQty Then
                                        dblAmount1 = intQty * dblProductPrice
                                        dtwSA = dtSA.NewRow
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53596)) = intRowNumber
                                        intRowNumber = intRowNumber + 1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53600)) = intQty
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53604)) = dblProductPrice
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53608)) = dblAmount1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53612)) = ""
                                        dtSA.Rows.Add(dtwSA)
                                        intTotalQty = intTotalQty + intQty
                                        intQty = 0
                                        Exit Do
                                    End If
                                    ' Otherwise the units before the boundary are billed at the
                                    ' product price; a result of 0 or less adds no line. Example:
                                    ' position 0 and boundary 11 give 10 units.
                                    intContractBillingQty = CInt(dr.Item(ResourceStrings.StringTable.GetString(53616)) - 1 - intTotalQty)
                                    If intContractBillingQty > 0 Then
                                        dblAmount1 = intContractBillingQty * dblProductPrice
                                        dtwSA = dtSA.NewRow
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53620)) = intRowNumber
                                        intRowNumber = intRowNumber + 1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53624)) = intContractBillingQty
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53628)) = dblProductPrice
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53632)) = dblAmount1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53636)) = ""
                                        dtSA.Rows.Add(dtwSA)
                                        intQty = intQty - intContractBillingQty
                                        intTotalQty = intTotalQty + intContractBillingQty
                                    End If
                                    ' Remaining units that fit in the block are billed at the
                                    ' block price and end the loop; otherwise the full block is
                                    ' billed and the rest carries on. Example: 15 units left
                                    ' against a block of 10 give 10 units at the block price and 5
                                    ' carried to the next row.
                                    If intQty <= intBlockQty Then
                                        dblAmount1 = intQty * Val(dr.Item(ResourceStrings.StringTable.GetString(53640)))
                                        dtwSA = dtSA.NewRow
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53644)) = intRowNumber
                                        intRowNumber = intRowNumber + 1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53648)) = intQty
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53652)) = Val(dr.Item(ResourceStrings.StringTable.GetString(53656)))
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53660)) = dblAmount1
                                        dtwSA.Item(ResourceStrings.StringTable.GetString(53664)) = strMANSA
                                        dtSA.Rows.Add(dtwSA)
                                        intQty = 0
                                        intTotalQty = intTotalQty + intBlockQty
                                        Exit Do
                                    End If
                                    dblAmount1 = intBlockQty * Val(dr.Item(ResourceStrings.StringTable.GetString(53668)))
                                    dtwSA = dtSA.NewRow
                                    dtwSA.Item(ResourceStrings.StringTable.GetString(53672)) = intRowNumber
                                    intRowNumber = intRowNumber + 1
                                    dtwSA.Item(ResourceStrings.StringTable.GetString(53676)) = intBlockQty
                                    dtwSA.Item(ResourceStrings.StringTable.GetString(53680)) = Val(dr.Item(ResourceStrings.StringTable.GetString(53684)))
                                    dtwSA.Item(ResourceStrings.StringTable.GetString(53688)) = dblAmount1
                                    dtwSA.Item(ResourceStrings.StringTable.GetString(53692)) = strMANSA
                                    dtSA.Rows.Add(dtwSA)
                                    intTotalQty = intTotalQty + intBlockQty
                                    intQty = intQty - intBlockQty
                                Loop
                            End If
                            ' Units left after the last block, or when no block rows came back,
                            ' are billed at the product price.
                            If intQty > 0 Then
                                dtwSA = dtSA.NewRow
                                dtwSA.Item(ResourceStrings.StringTable.GetString(53696)) = intRowNumber
                                intRowNumber = intRowNumber + 1
                                dblAmount1 = intQty * dblProductPrice
                                dtwSA.Item(ResourceStrings.StringTable.GetString(53700)) = intQty
                                dtwSA.Item(ResourceStrings.StringTable.GetString(53704)) = dblProductPrice
                                dtwSA.Item(ResourceStrings.StringTable.GetString(53708)) = dblAmount1
                                dtwSA.Item(ResourceStrings.StringTable.GetString(53712)) = ""
                                dtSA.Rows.Add(dtwSA)
                            End If
                            dr.Close()
                            dtwSA = Nothing
                    End Select
                End If
            End If
            ' More than one line marks the result as multi-line for the caller.
            If dtSA.Rows.Count > 1 Then
                blnMultiLine = True
            End If
            Dim blnNOMANSA As Boolean = False
            Dim blnISMANSA As Boolean = False
            ' dblQty is overwritten on each pass and ends with the last line's quantity. dblAmount
            ' accumulates the named value of every line.
            For i As Integer = 0 To dtSA.Rows.Count - 1
                dblQty = dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53716))
                dblAmount = dblAmount + dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53720))
                ' Tax per line is 0 without GST. Otherwise it is a percentage of the line value:
                ' OutputAmount01 when dtmDate equals ReferenceDate, OutputAmount02 when it is
                ' later, and dblExRate when it is earlier. Example: a value of 200 at rate 10
                ' gives 20, formatted with AmountFormat.
                If blnGST = False Then
                    dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53724)) = 0
                Else
                    If dtmDate = AppState.ReferenceDate Then
                        dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53728)) = Format(Val(dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53732))) * AppState.OutputAmount01 / 100, AppState.AmountFormat)
                    ElseIf dtmDate > AppState.ReferenceDate Then
                        dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53736)) = Format(Val(dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53740))) * AppState.OutputAmount02 / 100, AppState.AmountFormat)
                    ElseIf dtmDate < AppState.ReferenceDate Then
                        dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53744)) = Format(Val(dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53748))) * dblExRate / 100, AppState.AmountFormat)
                    End If
                End If
                ' Val turns the stored text back into numbers before the two values are added into
                ' the line total.
                dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53752)) = Val(dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53756))) + Val(dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53760)))
                ' A flag column records whether each line carries period text, and the two
                ' booleans note whether each kind occurs.
                If dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53764)) = "" Then
                    dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53768)) = False
                    blnNOMANSA = True
                Else
                    dtSA.Rows(i)(ResourceStrings.StringTable.GetString(53772)) = True
                    blnISMANSA = True
                End If
            Next
            ' strSA becomes the period text when any line used it, with a line break added when
            ' plain lines are mixed in. One block line plus one product-price line give the text
            ' followed by CrLf. Block lines alone give the text alone, and no block lines give an
            ' empty string.
            strSA = ""
            If blnISMANSA = True Then
                strSA = strMANSA
            End If
            If strSA <> "" Then
                If blnNOMANSA = True Then
                    strSA = strSA & vbCrLf
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(mstrClassName & ResourceStrings.StringTable.GetString(53780), ex.Message, "")
        Finally
            ' The reader is closed on every path; Command and param are only released.
            If Not IsNothing(dr) Then
                If Not dr.IsClosed Then dr.Close()
                dr = Nothing
            End If
            Command = Nothing
            param = Nothing
        End Try
    End Sub
End Class
