' Loads the dated rows for one record key from SQL Server into an in-memory DataTable, shows them
' in a Krypton grid, and lets the caller edit a row and then write the whole table back. LoadRows
' builds mRows and mKey. BindGrid, UpdateRow and SaveRows all read that state, so LoadRows must
' run before any of them. UpdateRow edits one row, can copy the edit to the rows after it, and
' then calls BindGrid again. SaveRows replaces the stored rows for mKey inside one transaction.
' The remaining methods run their own queries on AppState.DbConnection, and every method reports
' errors through AppState.HandleError instead of throwing.
Imports ComponentFactory.Krypton.Toolkit

Public Class BookingGrid

    ''' <summary>
    ''' Prefix added to every message passed to AppState.HandleError, so each report names this
    ''' class; it is set once in the constructor.
    ''' </summary>
    Private mSource As String
    ''' <summary>
    ''' Record key from the last LoadRows call; SaveRows uses it as the only parameter of its first
    ''' statement.
    ''' </summary>
    Private mKey As String
    ''' <summary>
    ''' In-memory copy of the loaded rows, with one key column as its primary key; it stays Nothing
    ''' until LoadRows runs, and UpdateRow checks for that.
    ''' </summary>
    Private mRows As System.Data.DataTable
    ''' <summary>
    ''' LoadRows sets this and mEndDate only when its query returns at least one row; an empty
    ''' result keeps the previous values.
    ''' </summary>
    Private mStartDate As Date
    Private mEndDate As Date
    Private mSeenDate As Date
    ''' <summary>
    ''' The constructor sets these integer fields to -1.
    ''' </summary>
    Private mValueA As Integer
    Private mValueB As Integer
    Private mGroupId As Integer
    Private mUnitId As Integer
    Private mCategory As Integer
    Private mFilter As String

    ''' <summary>
    ''' Sets the error prefix and puts -1 in the integer fields; because of that -1, LoadRows
    ''' prepends its extra SQL fragment until GroupId is set to a positive value.
    ''' </summary>
    Public Sub New()
        mSource = Resources2.StringTable.GetString2(49188)
        mValueA = -1
        mValueB = -1
        mGroupId = -1
        mUnitId = -1
        mCategory = -1
        mFilter = ""
    End Sub

    Public Property Filter() As String
        Get
            Return mFilter
        End Get
        Set(ByVal value As String)
            mFilter = value
        End Set
    End Property

    ''' <summary>
    ''' LoadRows reads this: any value of zero or less, including the default -1, makes it prepend
    ''' an extra fragment to its query.
    ''' </summary>
    Public Property GroupId() As Integer
        Get
            Return mGroupId
        End Get
        Set(ByVal value As Integer)
            mGroupId = value
        End Set
    End Property

    Public Property UnitId() As Integer
        Get
            Return mUnitId
        End Get
        Set(ByVal value As Integer)
            mUnitId = value
        End Set
    End Property

    Public Property Category() As Integer
        Get
            Return mCategory
        End Get
        Set(ByVal value As Integer)
            mCategory = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new twelve-column mRows and fills it from a query on recordKey, copying each result
    ''' row column by column. It then calls BindGrid with addCounts set, so counts gets one entry
    ''' per loaded row. The caller must pass a counts dictionary that is not Nothing and has none of
    ''' the date keys BindGrid will add. Any failure is reported, and the grid may then be left
    ''' unbound or only partly filled.
    ''' </summary>
    Public Sub LoadRows(ByVal recordKey As String, ByVal groupNumber As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal showAll As Boolean, ByVal grid As KryptonDataGridView, ByVal mode As Integer, ByVal refresh As Boolean, ByRef counts As Dictionary(Of String, Integer))
        Dim adapter As System.Data.SqlClient.SqlDataAdapter
        Dim result As DataTable
        Dim index As Integer
        Dim keys(1) As System.Data.DataColumn
        Dim sql As String = ""

        adapter = Nothing
        mKey = recordKey
        ' A new table is created on every call, so edits made through UpdateRow and not saved with
        ' SaveRows are dropped.
        mRows = New System.Data.DataTable
        Dim newRow As System.Data.DataRow
        With mRows.Columns
            .Add(Resources2.StringTable.GetString2(49192))
            .Add(Resources2.StringTable.GetString2(49196))
            .Add(Resources2.StringTable.GetString2(49200))
            .Add(Resources2.StringTable.GetString2(49204))
            .Add(Resources2.StringTable.GetString2(49208))
            .Add(Resources2.StringTable.GetString2(49212))
            .Add(Resources2.StringTable.GetString2(49216))
            .Add(Resources2.StringTable.GetString2(49220))
            .Add(Resources2.StringTable.GetString2(49224))
            .Add(Resources2.StringTable.GetString2(49228))
            .Add(Resources2.StringTable.GetString2(49232))
            .Add(Resources2.StringTable.GetString2(49236))
        End With
        ' The primary key lets UpdateRow find a row with Rows.Contains and Find. If the query
        ' returns two rows with the same key value, Rows.Add throws and the generic Catch reports
        ' it.
        keys(0) = mRows.Columns(Resources2.StringTable.GetString2(49240))
        mRows.PrimaryKey = keys

        result = New System.Data.DataTable
        Try
            ' With the default GroupId of -1, this branch runs and the final SQL is the prefix
            ' followed by the main query.
            If mGroupId <= 0 Then
                sql = Resources2.StringTable.GetString2(49244)
            End If
            ' Each single quote in the key is doubled so it stays inside the SQL string literal;
            ' for example, ab'c becomes ab''c.
            sql = sql & Resources2.StringTable.GetString2(49248) & Replace(recordKey, "'", "''") & Resources2.StringTable.GetString2(49252)
            adapter = New System.Data.SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(result)
            ' The adapter is disposed straight after Fill; the Finally block only clears the
            ' reference.
            adapter.Dispose()

            mRows.Rows.Clear()
            ' With no rows, the date fields keep their old values, and the grid is still rebound,
            ' so it shows an empty table.
            If result.Rows.Count > 0 Then
                mStartDate = startDate
                mEndDate = endDate
                For index = 0 To result.Rows.Count - 1
                    newRow = mRows.NewRow
                    ' Each destination column is filled from a named result column. If a source
                    ' column is missing from the query result, the indexer throws and the generic
                    ' Catch reports it.
                    newRow(Resources2.StringTable.GetString2(49256)) = result.Rows(index)(Resources2.StringTable.GetString2(49260))
                    newRow(Resources2.StringTable.GetString2(49264)) = result.Rows(index)(Resources2.StringTable.GetString2(49268))
                    newRow(Resources2.StringTable.GetString2(49272)) = result.Rows(index)(Resources2.StringTable.GetString2(49276))
                    newRow(Resources2.StringTable.GetString2(49280)) = result.Rows(index)(Resources2.StringTable.GetString2(49284))
                    newRow(Resources2.StringTable.GetString2(49288)) = result.Rows(index)(Resources2.StringTable.GetString2(49292))
                    newRow(Resources2.StringTable.GetString2(49296)) = result.Rows(index)(Resources2.StringTable.GetString2(49300))
                    newRow(Resources2.StringTable.GetString2(49304)) = result.Rows(index)(Resources2.StringTable.GetString2(49308))
                    newRow(Resources2.StringTable.GetString2(49312)) = result.Rows(index)(Resources2.StringTable.GetString2(49316))
                    newRow(Resources2.StringTable.GetString2(49320)) = result.Rows(index)(Resources2.StringTable.GetString2(49324))
                    newRow(Resources2.StringTable.GetString2(49328)) = result.Rows(index)(Resources2.StringTable.GetString2(49332))
                    newRow(Resources2.StringTable.GetString2(49336)) = result.Rows(index)(Resources2.StringTable.GetString2(49340))
                    newRow(Resources2.StringTable.GetString2(49344)) = result.Rows(index)(Resources2.StringTable.GetString2(49348))
                    mRows.Rows.Add(newRow)
                Next index
            End If

            ' hideColumns is False so the columns are built, and addCounts is True so counts
            ' receives one formatted-date key per row.
            BindGrid(grid, counts, False, True)

            ' Exit Sub inside Try still runs the Finally block.
            Exit Sub
        Catch ex As SqlClient.SqlException
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(49352), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(49356), ex.Message, "")
        Finally
            If Not adapter Is Nothing Then
                adapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from mRows on every call: it clears the columns and rows, sets the display
    ''' options, and then, unless hideColumns is set, adds eleven columns and one grid row per mRows
    ''' row. With hideColumns True the grid ends up with no columns at all. mRows must already exist
    ''' when hideColumns is False, and counts must not be Nothing when addCounts is True; otherwise
    ''' the exception is caught and reported, leaving the grid partly built.
    ''' </summary>
    Public Sub BindGrid(ByRef grid As KryptonDataGridView, Optional ByRef counts As Dictionary(Of String, Integer) = Nothing, Optional ByVal hideColumns As Boolean = False, Optional ByVal addCounts As Boolean = False)
        Dim index As Integer
        Try
            With grid
                ' Clearing columns and rows first means repeated calls from LoadRows and UpdateRow
                ' do not add duplicate columns.
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                If Not hideColumns Then
                    .Columns.Add(Resources2.StringTable.GetString2(49360), Resources2.StringTable.GetString2(49364))
                    .Columns.Add(Resources2.StringTable.GetString2(49368), Resources2.StringTable.GetString2(49372))
                    .Columns.Add(Resources2.StringTable.GetString2(49376), Resources2.StringTable.GetString2(49380))
                    ' The headers of these two columns are built from AppState.AppName.
                    .Columns.Add(Resources2.StringTable.GetString2(49384), AppState.AppName & Resources2.StringTable.GetString2(49388))
                    .Columns.Add(Resources2.StringTable.GetString2(49392), AppState.AppName)
                    .Columns.Add(Resources2.StringTable.GetString2(49396), Resources2.StringTable.GetString2(49400))
                    .Columns.Add(Resources2.StringTable.GetString2(49404), Resources2.StringTable.GetString2(49408))
                    .Columns.Add(Resources2.StringTable.GetString2(49412), Resources2.StringTable.GetString2(49416))
                    .Columns.Add(Resources2.StringTable.GetString2(49420), Resources2.StringTable.GetString2(49424))
                    .Columns.Add(Resources2.StringTable.GetString2(49428), Resources2.StringTable.GetString2(49432))
                    .Columns.Add(Resources2.StringTable.GetString2(49436), Resources2.StringTable.GetString2(49440))

                    ' Grid rows are added in mRows order, so grid row i shows mRows row i;
                    ' UpdateRow and SaveRows rely on that match when given a row index.
                    For index = 0 To mRows.Rows.Count - 1
                        .Rows.Add()
                        ' The displayed text is the date passed through DateFormatting.FormatDate
                        ' twice with different flags, then joined to the short weekday name.
                        ' Weekday is counted from Sunday, so a Monday gives 2, and WeekdayName(2,
                        ' True, Sunday) returns Monday's abbreviation in the current culture.
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49444)).Value = DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(mRows.Rows(index)(Resources2.StringTable.GetString2(49448))), False, True, True), True, False, True) & Resources2.StringTable.GetString2(49452) & WeekdayName(Weekday(CDate(mRows.Rows(index)(Resources2.StringTable.GetString2(49456))), FirstDayOfWeek.Sunday), True, FirstDayOfWeek.Sunday) & Resources2.StringTable.GetString2(49460)
                        ' The Tag keeps the date formatted only once, so code reading the cell can
                        ' get the plain date without the weekday text.
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49464)).Tag = DateFormatting.FormatDate(CStr(mRows.Rows(index)(Resources2.StringTable.GetString2(49468))), False, True, True)
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49472)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49476))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49480)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49484))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49488)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49492))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49496)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49500))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49504)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49508))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49512)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49516))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49520)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49524))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49528)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49532))
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49536)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49540))
                        ' Dictionary.Add throws on a repeated key. If two rows format to the same
                        ' date, the second one stops the loop, and the grid keeps only the rows
                        ' added before it. CInt also throws if the count column holds DBNull.
                        If addCounts Then
                            counts.Add(DateFormatting.FormatDate(CStr(mRows.Rows(index)(Resources2.StringTable.GetString2(49544))), False, True, True), CInt(mRows.Rows(index)(Resources2.StringTable.GetString2(49548))))
                        End If
                        .Rows(index).Cells(Resources2.StringTable.GetString2(49552)).Value = mRows.Rows(index)(Resources2.StringTable.GetString2(49556))
                        ' Rows get a fixed height because user row resizing is turned off above.
                        .Rows(index).Height = 21
                    Next index

                    .StateCommon.HeaderColumn.Content.Trim = PaletteTextTrim.EllipsisWord
                    ' The shown columns cannot be sorted, so the order of the grid rows cannot
                    ' drift from the order of mRows.
                    .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Columns 0 to 4 are read-only; column 6 is the only visible column the user
                    ' can edit.
                    .Columns(0).ReadOnly = True
                    .Columns(1).ReadOnly = True
                    .Columns(2).ReadOnly = True
                    .Columns(4).ReadOnly = True
                    .Columns(3).ReadOnly = True
                    ' Hidden columns still hold their values; they are only not displayed.
                    .Columns(5).Visible = False
                    .Columns(7).Visible = False
                    .Columns(8).Visible = False
                    .Columns(9).Visible = False
                    .Columns(10).Visible = False
                    .Columns(0).Width = 100
                    .Columns(1).Width = 100
                    .Columns(2).Width = 100
                    .Columns(3).Width = 100
                    .Columns(4).Width = 100
                    ' The first five columns are fixed at 100 pixels, and column 6 gets the width
                    ' returned by SalesHelpers.CalculateGridRemainingWidth for this grid.
                    .Columns(6).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 6, 12)
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(49560), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes four code/text pairs and the text box contents into mRows row rowIndex. It can copy
    ''' the same pairs to every later row, then rebinds the grid without counts. The guard needs
    ''' mRows to exist, to be non-empty, and rowIndex to be below the row count. A negative rowIndex
    ''' passes the guard, and the indexer then throws, which the Catch reports.
    ''' </summary>
    Public Sub UpdateRow(ByVal rowIndex As Integer, ByVal grid As KryptonDataGridView, ByVal codeA As Integer, ByVal textA As String, ByVal codeB As Integer, ByVal textB As String, ByVal codeC As Integer, ByVal textC As String, ByVal codeD As Integer, ByVal textD As String, ByVal textBox As KryptonTextBox, Optional ByVal isNew As Boolean = True, Optional ByVal applyToFollowing As Boolean = True)
        Dim keyValues As Object()
        Dim index As Integer
        Dim found As System.Data.DataRow
        Dim nextRow As System.Data.DataRow
        Dim position As Integer
        Try
            If Not (mRows Is Nothing) AndAlso mRows.Rows.Count > 0 AndAlso rowIndex < mRows.Rows.Count Then
                ' Copying is all or nothing. Every later row must match the active row in the
                ' compared column. For example, when editing row 2 of 6, if row 4 differs, rows 3,
                ' 4 and 5 are all left untouched.
                If applyToFollowing Then
                    For index = rowIndex + 1 To mRows.Rows.Count - 1
                        ' The comparison is on Object values, so it is late-bound; a DBNull in
                        ' either cell makes the comparison fail and is reported by the Catch.
                        If mRows.Rows(index)(Resources2.StringTable.GetString2(49564)) <> mRows.Rows(rowIndex)(Resources2.StringTable.GetString2(49568)) Then
                            applyToFollowing = False
                            Exit For
                        End If
                    Next index
                End If

                'Update the active row.
                ReDim keyValues(0)
                keyValues(0) = mRows.Rows(rowIndex)(Resources2.StringTable.GetString2(49572))
                ' The active row is looked up again through its primary key value. If the lookup
                ' fails, nothing is written and copying to later rows is cancelled as well.
                If mRows.Rows.Contains(keyValues) Then
                    found = mRows.Rows.Find(keyValues)
                    found(Resources2.StringTable.GetString2(49576)) = textA
                    found(Resources2.StringTable.GetString2(49580)) = codeA
                    found(Resources2.StringTable.GetString2(49584)) = textB
                    found(Resources2.StringTable.GetString2(49588)) = codeB
                    found(Resources2.StringTable.GetString2(49592)) = textC
                    found(Resources2.StringTable.GetString2(49596)) = codeC
                    found(Resources2.StringTable.GetString2(49600)) = textD
                    ' The marker columns change only when codeD or the text box value differs from
                    ' what is stored. The first column is tested first, and the second is changed
                    ' only when the first already holds its compared constant.
                    If found(Resources2.StringTable.GetString2(49604)) <> codeD Or found(Resources2.StringTable.GetString2(49608)) <> textBox.Text Then
                        If found(Resources2.StringTable.GetString2(49612)) <> Resources2.StringTable.GetString2(49616) Then
                            found(Resources2.StringTable.GetString2(49620)) = Resources2.StringTable.GetString2(49624)
                        ElseIf found(Resources2.StringTable.GetString2(49628)) <> Resources2.StringTable.GetString2(49632) Then
                            found(Resources2.StringTable.GetString2(49636)) = Resources2.StringTable.GetString2(49640)
                        End If
                    End If
                    ' codeD and the text are written after the comparison above, so that
                    ' comparison still sees the old stored values.
                    found(Resources2.StringTable.GetString2(49644)) = codeD
                    found(Resources2.StringTable.GetString2(49648)) = textBox.Text
                    ' AcceptChanges marks the row as unchanged. SaveRows does not check row state;
                    ' it writes every row back.
                    found.AcceptChanges()
                Else
                    applyToFollowing = False
                End If

                ' Later rows receive the four pairs but not the text box value. Their marker
                ' column is set on every copy, one way or the other, unlike the active row, where
                ' it changes only when something differs.
                If applyToFollowing Then
                    For position = rowIndex + 1 To mRows.Rows.Count - 1
                        nextRow = mRows.Rows(position)
                        nextRow(Resources2.StringTable.GetString2(49652)) = textA
                        nextRow(Resources2.StringTable.GetString2(49656)) = codeA
                        nextRow(Resources2.StringTable.GetString2(49660)) = textB
                        nextRow(Resources2.StringTable.GetString2(49664)) = codeB
                        nextRow(Resources2.StringTable.GetString2(49668)) = textC
                        nextRow(Resources2.StringTable.GetString2(49672)) = codeC
                        nextRow(Resources2.StringTable.GetString2(49676)) = textD
                        nextRow(Resources2.StringTable.GetString2(49680)) = codeD
                        If nextRow(Resources2.StringTable.GetString2(49684)) <> Resources2.StringTable.GetString2(49688) Then
                            nextRow(Resources2.StringTable.GetString2(49692)) = Resources2.StringTable.GetString2(49696)
                        Else
                            nextRow(Resources2.StringTable.GetString2(49700)) = Resources2.StringTable.GetString2(49704)
                        End If
                        nextRow.AcceptChanges()
                    Next
                End If
                ' BindGrid is called with its defaults here: columns are shown and no counts are
                ' added.
                BindGrid(grid)
            End If
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(49708), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses one transaction. First it runs a statement whose only parameter is mKey, then one
    ''' insert-style statement per mRows row, carrying the row values plus the group, unit,
    ''' category, client module, reference date, current time and user. Commit runs only after every
    ''' row succeeds; any failure rolls everything back, so the stored rows are either all replaced
    ''' or left as they were. BeginTransaction needs AppState.DbConnection to be open already.
    ''' </summary>
    Public Sub SaveRows(ByVal groupNumber As Long, ByVal unitNumber As Long, ByVal categoryNumber As Long, ByVal grid As KryptonDataGridView, ByVal rowIndex As Integer, ByVal userName As String)
        Dim command As SqlClient.SqlCommand
        Dim categoryValue As Integer
        Dim groupValue As Integer
        Dim unitValue As Integer
        Dim sql As String = ""
        Dim transaction As SqlClient.SqlTransaction = Nothing

        command = Nothing
        groupValue = -1
        categoryValue = -1
        unitValue = -1

        Try
            Dim index As Integer
            Try
                ' A Long outside the Int32 range, such as 3,000,000,000, makes CInt throw before
                ' the transaction starts. In that case transaction is still Nothing and the
                ' rollback is skipped.
                groupValue = CInt(groupNumber)
                unitValue = CInt(unitNumber)
                categoryValue = CInt(categoryNumber)
                transaction = AppState.DbConnection.BeginTransaction()

                sql = Resources2.StringTable.GetString2(49712)
                command = New System.Data.SqlClient.SqlCommand
                With command
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    ' The command is enlisted once and reused for every row. The loop below never
                    ' resets Transaction, which SqlClient requires while a transaction is pending
                    ' on the connection.
                    .Transaction = transaction
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(49716), mKey)
                    .ExecuteNonQuery()
                End With

                sql = Resources2.StringTable.GetString2(49720)

                ' Each pass clears the parameters and adds them again, so one command object
                ' serves every row.
                For index = 0 To mRows.Rows.Count - 1
                    With command
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49724), CDate(mRows.Rows(index)(Resources2.StringTable.GetString2(49728))))
                        ' The second date parameter is the row date plus one day; for example, a
                        ' row dated day D passes D and D+1.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49732), DateAdd(DateInterval.Day, 1, CDate(mRows.Rows(index)(Resources2.StringTable.GetString2(49736)))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49740), mRows.Rows(index)(Resources2.StringTable.GetString2(49744)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49748), mRows.Rows(index)(Resources2.StringTable.GetString2(49752)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49756), mRows.Rows(index)(Resources2.StringTable.GetString2(49760)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49764), mRows.Rows(index)(Resources2.StringTable.GetString2(49768)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49772), mRows.Rows(index)(Resources2.StringTable.GetString2(49776)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49780), groupValue)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49784), unitValue)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49788), categoryValue)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49792), AppState.ClientModuleId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49796), AppState.ReferenceDate)
                        ' Now is read separately for each row, so timestamps within one save can
                        ' differ slightly.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49800), Now)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49804), mRows.Rows(index)(Resources2.StringTable.GetString2(49808)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49812), userName)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49816), mRows.Rows(index)(Resources2.StringTable.GetString2(49820)))
                        .ExecuteNonQuery()
                    End With
                Next
                transaction.Commit()

            Catch ex As Exception
                ' Connection is checked because a transaction that has already been committed or
                ' rolled back no longer has one, and calling Rollback would then throw.
                If Not IsNothing(transaction) AndAlso Not IsNothing(transaction.Connection) Then
                    transaction.Rollback()
                End If
                AppState.HandleError(mSource & Resources2.StringTable.GetString2(49824), ex.Message, "")
            End Try
        Finally
            If Not IsNothing(command) Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs one statement, with unitKey as its only parameter, outside any transaction and with a
    ''' 120-second timeout; a failure is reported, not thrown.
    ''' </summary>
    Public Sub DeleteRecords(ByVal unitKey As String)
        Dim sql As String = ""

        Dim command As System.Data.SqlClient.SqlCommand = Nothing

        Try
            sql = Resources2.StringTable.GetString2(49828)

            command = New System.Data.SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandTimeout = 120
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(49832), unitKey)

                .ExecuteNonQuery()
            End With
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(49836), ex.Message, "")
        Finally
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns a comma-separated list of distinct ids, or "" when source is empty or any step
    ''' fails. First it fills a table from a query built with source and condition. For each row of
    ''' that table it runs two parameterised queries, using ownerId in the first and excludeId plus
    ''' the Cancelled status in the second, and appends every returned id to one string. That string
    ''' is then trimmed and de-duplicated.
    ''' </summary>
    Public Function BuildUnitList(ByVal groupNumber As Integer, ByVal unitNumber As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal categoryNumber As Integer, ByVal excludeId As Integer, ByVal ownerId As Integer, ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal source As String, ByVal condition As String, ByVal includeAll As Boolean) As String
        Dim adapter As System.Data.SqlClient.SqlDataAdapter
        Dim command As System.Data.SqlClient.SqlCommand
        Dim reader As System.Data.SqlClient.SqlDataReader
        Dim sql As String = ""
        Dim list As String
        Dim ids As String = ""
        list = ""
        Dim table As DataTable = New DataTable
        Try
            Dim seen As ArrayList
            Dim parts() As String
            Dim rowIndex As Integer
            Dim partIndex As Integer

            If source <> "" Then
                ' source and condition are placed directly into the SQL text, so the caller
                ' supplies them as SQL fragments.
                sql = Resources2.StringTable.GetString2(49840) & source & Resources2.StringTable.GetString2(49844) & condition & Resources2.StringTable.GetString2(49848)
                adapter = New System.Data.SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
                adapter.Fill(table)

                For rowIndex = 0 To table.Rows.Count - 1
                    sql = Resources2.StringTable.GetString2(49852)
                    command = New System.Data.SqlClient.SqlCommand
                    With command
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49856), ownerId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49860), table.Rows(rowIndex)(Resources2.StringTable.GetString2(49864)))
                        ' Each range parameter joins two row values, with the second one shifted
                        ' by one minute: +1 here and -1 in the next parameter. For example, 10:00
                        ' becomes 10:01 or 9:59.
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49868), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49872))), DateAdd(DateInterval.Minute, 1, CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49876))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49880), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49884))), DateAdd(DateInterval.Minute, -1, CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49888))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49892), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49896))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49900), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49904))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49908), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        ' Each reader is closed before the next command runs, because a connection
                        ' without multiple active result sets allows only one open reader at a
                        ' time.
                        reader = .ExecuteReader
                    End With
                    While reader.Read
                        ' Every id is appended with a separator in front, so the text starts with
                        ' a separator that is removed later.
                        ids = ids & Resources2.StringTable.GetString2(49912) & reader(Resources2.StringTable.GetString2(49916))
                    End While
                    reader.Close()
                    reader = Nothing
                    command = Nothing

                    sql = Resources2.StringTable.GetString2(49920)
                    command = New System.Data.SqlClient.SqlCommand
                    With command
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49924), table.Rows(rowIndex)(Resources2.StringTable.GetString2(49928)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49932), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49936))), DateAdd(DateInterval.Minute, 1, CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49940))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49944), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49948))), DateAdd(DateInterval.Minute, -1, CDate(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49952))))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49956), excludeId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49960), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49964))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49968), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(Resources2.StringTable.GetString2(49972))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49976), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Cancelled)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(49980), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                        reader = .ExecuteReader
                    End With
                    While reader.Read
                        ids = ids & Resources2.StringTable.GetString2(49984) & reader(Resources2.StringTable.GetString2(49988))
                    End While
                    reader.Close()
                Next

                ' Only the first and last character are checked, so at most one leading and one
                ' trailing separator is removed.
                If Left(ids, 1) = Resources2.StringTable.GetString2(49992) Then
                    ids = Right(ids, ids.Length - 1)
                End If
                If Right(ids, 1) = Resources2.StringTable.GetString2(49996) Then
                    ids = Left(ids, ids.Length - 1)
                End If

                seen = New ArrayList
                ' The text is split on commas, and the first occurrence of each piece is kept in
                ' order. For example, pieces 7,3,7,9 become 7,3,9. ArrayList.Contains scans the
                ' list, so the cost grows with the square of the id count.
                parts = ids.Split(","c)
                For partIndex = 0 To parts.Length - 1
                    If Not seen.Contains(parts(partIndex).ToString) Then
                        list = list & Resources2.StringTable.GetString2(50000) & parts(partIndex).ToString
                        seen.Add(parts(partIndex).ToString)
                    End If
                Next

                If Left(list, 1) = Resources2.StringTable.GetString2(50004) Then
                    list = Right(list, list.Length - 1)
                End If
                If Right(list, 1) = Resources2.StringTable.GetString2(50008) Then
                    list = Left(list, list.Length - 1)
                End If
            End If
            Return list
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(50012), ex.Message, "")
            ' An error returns "", the same as the no-source case, so the caller cannot tell the
            ' two apart.
            Return ""
        Finally
            ' reader is still Nothing if the failure happened before the first ExecuteReader; the
            ' IsNothing check covers that.
            If Not IsNothing(reader) AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            reader = Nothing
            command = Nothing
            adapter = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a dictionary of named string values and runs one statement through
    ''' DatabaseModule.ExecuteNonQueryWithParameters; errors are reported, not thrown.
    ''' </summary>
    Public Sub SubmitReport(ByVal reportKey As String, ByVal firstValue As Double, ByVal secondValue As Double, ByVal thirdValue As Double, ByVal reportDate As DateTime)
        Dim values As Dictionary(Of String, String)
        Dim sql As String = ""
        values = New Dictionary(Of String, String)
        Try
            sql = Resources2.StringTable.GetString2(50016)

            ' CStr formats each Double in the current culture; for example, 1234.5 becomes
            ' "1234,5" where the comma is the decimal separator.
            values.Add(Resources2.StringTable.GetString2(50020), CStr(firstValue))
            values.Add(Resources2.StringTable.GetString2(50024), CStr(firstValue))
            values.Add(Resources2.StringTable.GetString2(50028), CStr(secondValue))
            values.Add(Resources2.StringTable.GetString2(50032), CStr(thirdValue))
            values.Add(Resources2.StringTable.GetString2(50036), reportKey)
            ' The date is passed as text from DateFormatting.FormatDate, not as a DateTime.
            values.Add(Resources2.StringTable.GetString2(50040), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            DatabaseModule.ExecuteNonQueryWithParameters(sql, values)

        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(50044), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the three ByRef totals for reportKey. The first two come from a reader: with several
    ''' rows the last row wins, and with no rows the caller's values are left unchanged. The third
    ''' comes from a second query that uses AppState.LastBusinessDate. Val returns 0 for text that
    ''' does not start with a number and reads only the leading number, so "12.5x" gives 12.5.
    ''' </summary>
    Public Sub LoadTotals(ByVal reportKey As String, ByRef firstValue As Double, ByRef secondValue As Double, ByRef thirdValue As Double)
        Dim command As System.Data.SqlClient.SqlCommand
        Dim reader As System.Data.SqlClient.SqlDataReader
        Dim sql As String = ""
        command = Nothing
        reader = Nothing
        Try
            ' Single quotes in the key are doubled so the key stays inside the SQL string literal.
            sql = Resources2.StringTable.GetString2(50048) & Replace(reportKey, "'", "''") & Resources2.StringTable.GetString2(50052)

            command = New SqlClient.SqlCommand
            With command
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                While reader.Read
                    firstValue = Val(reader(Resources2.StringTable.GetString2(50056)))
                    secondValue = Val(reader(Resources2.StringTable.GetString2(50060)))
                End While
            End If
            ' The reader is closed here, before the second query runs, not only in Finally.
            reader.Close()
            sql = Resources2.StringTable.GetString2(50064) & DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True) & Resources2.StringTable.GetString2(50068) & Replace(reportKey, "'", "''") & Resources2.StringTable.GetString2(50072)
            ' DatabaseModule.QueryString returns text, and Val turns it into a number using '.' as
            ' the decimal point whatever the culture.
            thirdValue = Val(DatabaseModule.QueryString(sql))

            ' Exit Sub inside Try still runs the Finally block, which closes the reader if it is
            ' still open.
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(mSource & Resources2.StringTable.GetString2(50076), ex.Message, "")
        Finally
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            command = Nothing
        End Try
    End Sub

End Class
