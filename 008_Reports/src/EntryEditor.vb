' Keeps one entry's label, note, code, enabled flag and id in private fields that callers read and
' write through properties, and moves them to and from the database over the shared
' AppState.DbConnection. Set EntryId before calling LoadEntry, which fills the fields from the
' matching row. SaveEntry writes the fields back, and whether mId is zero decides which statement
' runs and which parameters go with it. IsNameAvailable and DeleteEntry also work from the id, and
' ConfigureResultsGrid binds and lays out a results grid. Every method catches its own exceptions
' and reports them through AppState.HandleError instead of passing them to the caller.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class EntryEditor

    Private msModuleName As String = ""
    ''' <summary>
    ''' Zero marks an entry that has no stored id yet; SaveEntry and IsNameAvailable both branch on
    ''' this value.
    ''' </summary>
    Private mId As Integer
    Private mLabel As String = ""
    Private mNote As String = ""
    Private mCode As String = ""
    ''' <summary>
    ''' Defaults to True and is stored as 1 or 0 by SaveEntry.
    ''' </summary>
    Private mEnabled As Boolean = True

    Public Property Label() As String
        Get
            Return mLabel
        End Get
        Set(ByVal value As String)
            mLabel = value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return mNote
        End Get
        Set(ByVal value As String)
            mNote = value
        End Set
    End Property

    Public Property EntryId() As Integer
        Get
            Return mId
        End Get
        Set(ByVal value As Integer)
            mId = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return mCode
        End Get
        Set(ByVal value As String)
            mCode = value
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            mEnabled = value
        End Set
    End Property

    'Method - Setup Grid
    Public Sub ConfigureResultsGrid(ByRef grid As KryptonDataGridView, ByRef chkBox As KryptonCheckBox, ByVal mode As Short)
        Dim sSql As String = ""
        Dim oEx As Exception

        Try
            sSql = ""
            ' Modes 0 and 2 each add their own text to the query, and any other mode runs the base
            ' query unchanged.
            If mode = 0 Then
                sSql &= ""
            ElseIf mode = 2 Then
                sSql &= ""
            End If
            'Retrieve data rows and bind to grid.
            DatabaseModule.BindGridFromQuery(sSql, grid, True)
            ' The column indexes here assume the bound query returns at least five columns, with
            ' column 1 hidden and columns 2 to 4 given translated headers.
            With grid
                .Columns(1).Visible = False
                .Columns(2).HeaderText = Replace(MessageCatalog.Translate(63, ""), "", AppState.MessageTokenOne)
                .Columns(3).HeaderText = Replace(MessageCatalog.Translate(1937, ""), "", AppState.MessageTokenOne)
                .Columns(4).HeaderText = Replace(MessageCatalog.Translate(65, ""), "", AppState.MessageTokenOne)
                .Columns(2).Width = 100
                .Columns(3).Width = 200
                ' The last visible column is given whatever width the grid has left after the
                ' other columns.
                .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 4, 15)
                ' Centres the checkbox on the header row and moves it up 5 pixels, so a grid at Y
                ' = 40 with a 30-pixel header puts it at 40 + 15 - 5 = 50.
                chkBox.Top = CInt(grid.Location.Y + grid.ColumnHeadersHeight / 2 - 5)
                chkBox.Left = grid.Location.X + 3
            End With
        Catch ex As Exception
            oEx = ex
            AppState.HandleError(msModuleName & "", oEx.Message, "")
        End Try
    End Sub

    Public Function IsNameAvailable() As Boolean
        Dim sSql As String = ""

        Try
            sSql = ""
            ' A positive id adds extra query text, and RecordExists also receives the id.
            If mId > 0 Then
                sSql &= ""
            End If
            ' True means RecordExists found no match for the current label, note and id; if an
            ' exception is caught, the function keeps its default result of False.
            IsNameAvailable = Not DatabaseModule.RecordExists(sSql, mLabel, mNote, mId)
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
        End Try
    End Function

    Public Function SaveEntry() As Boolean
        Dim oCommand As SqlCommand
        Dim sSql As String = ""

        oCommand = Nothing
        Try
            Dim dtStamp As DateTime

            ' A zero id picks one statement, and any other id picks the other, which is also given
            ' the id as a parameter.
            If mId = 0 Then
                sSql = ""
            Else
                sSql = ""
            End If

            oCommand = New SqlCommand
            With oCommand
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    ' Label, note, code and the enabled flag (as 1 or 0) are added first on every
                    ' save; the id or the two timestamps follow them.
                    .AddWithValue("", mLabel)
                    .AddWithValue("", mNote)
                    .AddWithValue("", mCode)
                    .AddWithValue("", IIf(mEnabled, 1, 0))
                    ' When mId is zero, two date-time values are added in place of the id, and
                    ' AppSettings.ShowParameters chooses how they are built.
                    If mId <> 0 Then
                        .AddWithValue("", mId)
                    ElseIf AppSettings.ShowParameters Then
                        ' Combines AppState.ReferenceDate with the current time, then applies the
                        ' application's time offset before formatting it as a range.
                        dtStamp = CDate(CStr(AppState.ReferenceDate) & "" & Format(Now, AppState.ShortTimePattern))
                        dtStamp = AppState.ApplyTimeOffset(dtStamp)
                        .AddWithValue("", DateFormatting.FormatDateRange(AppState.ReferenceDate, CDate(Format(dtStamp, AppState.TimeDisplayFormat))))
                        ' The second value uses the current date and time with the same offset
                        ' applied.
                        dtStamp = Now
                        dtStamp = AppState.ApplyTimeOffset(dtStamp)
                        .AddWithValue("", DateFormatting.FormatDateRange(dtStamp, CDate(Format(dtStamp, AppState.TimeDisplayFormat))))
                    Else
                        ' Without the setting, both values are strings: the reference date, then
                        ' today's date, each followed by the current time.
                        .AddWithValue("", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & "" & Format(DateTime.Now, AppState.ShortTimePattern))
                        .AddWithValue("", DateFormatting.FormatDate(CStr(Now.Date), False, True, True) & "" & Format(DateTime.Now, AppState.ShortTimePattern))
                    End If
                End With
                ' The function returns True only if this call does not throw, and on a
                ' SqlException the statement text is passed to HandleError.
                .ExecuteNonQuery()
            End With

            'Success!
            SaveEntry = True
        Catch oSQLEx As SqlException
            AppState.HandleError(msModuleName & "", oSQLEx.Message, sSql)
            SaveEntry = False
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
            SaveEntry = False
        Finally
            If Not oCommand Is Nothing Then
                oCommand = Nothing
            End If
        End Try
    End Function

    Public Function LoadEntry() As Boolean
        Dim oCommand As SqlCommand
        Dim oReader As SqlDataReader
        Dim sSql As String = ""

        oReader = Nothing
        oCommand = Nothing
        Try
            sSql = ""

            oCommand = New SqlCommand
            With oCommand
                .CommandType = CommandType.Text
                .CommandText = sSql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' LoadEntry reads the row for the current mId, so EntryId has to be set first.
                .Parameters.AddWithValue("", mId)
                oReader = .ExecuteReader
            End With

            'If records exist, setup dialog.
            If oReader.HasRows Then
                oReader.Read()
                mLabel = CStr(oReader(""))
                mNote = CStr(oReader(""))
                mCode = CStr(oReader(""))
                mEnabled = CBool(oReader(""))
            End If

            'Success
            LoadEntry = True
        Catch oSQLEx As SqlException
            AppState.HandleError(msModuleName & "", oSQLEx.Message, sSql)
            LoadEntry = False
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
            LoadEntry = False
        Finally
            ' Closing the reader in Finally releases the shared connection for later commands,
            ' including when reading fails.
            If Not oReader Is Nothing Then
                oReader.Close()
                oReader = Nothing
            End If
            If Not oCommand Is Nothing Then
                oCommand = Nothing
            End If
        End Try
    End Function

    Public Function DeleteEntry(ByVal id As Integer) As Boolean
        Dim oCommand As SqlCommand = Nothing

        Try
            oCommand = New SqlCommand
            With oCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = ""
                With .Parameters
                    .Clear()
                    .AddWithValue("", id)
                    ' The stored procedure reports back through these two output parameters, both
                    ' of which start at 0.
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                    .AddWithValue("", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A non-zero output value is passed to HandleError along with the value itself.
                If .Parameters("").Value <> 0 Then
                    AppState.HandleError(msModuleName & "", "" & .Parameters("").Value, "")
                End If
                ' The output value is converted to Boolean, so 0 gives False and any non-zero
                ' value gives True.
                Return CBool(.Parameters("").Value)
            End With
        Catch oEx As Exception
            AppState.HandleError(msModuleName & "", oEx.Message, "")
        Finally
            If Not oCommand Is Nothing Then
                oCommand = Nothing
            End If
        End Try
        ' Reached only after an exception has been caught and reported, in which case the function
        ' returns True.
        Return True
    End Function

End Class
