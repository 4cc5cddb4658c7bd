' Loads a fresh DataSet for a report from the shared database connection held in AppState.
' LoadDataSet replaces the caller's DataSet with a new one that holds seven empty, named tables.
' It then runs seven text queries one after another, each taking the same two parameters, key and
' cKey, and fills one named table per query. Every SQL text, table name and parameter name comes
' from the string table. Any failure stops the remaining queries and goes to AppState.HandleError
' rather than being thrown, so the caller may get a DataSet that is only partly filled.
Imports System.Data.SqlClient

Public Class DataSetLoader
    ''' <summary>
    ''' Prefix passed to AppState.HandleError; the catch block appends a further string-table entry
    ''' to it to mark where the failure happened.
    ''' </summary>
    Private errorSource As String = ResourceStrings.StringTable.GetString2(268156)

    ''' <summary>
    ''' ds is ByRef because it is reassigned to a brand-new DataSet; the DataSet the caller passed
    ''' in is dropped, not cleared, so any other reference the caller holds still points to the old
    ''' one. key and cKey are bound as command parameters, not spliced into the SQL text.
    ''' </summary>
    Public Sub LoadDataSet(ByRef ds As DataSet, key As String, cKey As String)

        'Variable Initialization
        Dim SelectCMD As String = ""
        Dim da As SqlDataAdapter = Nothing

        Try

            'Step 2 - Populate Empty Dataset
            ds = New DataSet()
            ' These tables start with no columns; Fill adds columns from each result set's schema,
            ' because a DataAdapter's default MissingSchemaAction is Add.
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268160))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268164))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268168))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268172))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268176))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268180))
            ds.Tables.Add(ResourceStrings.StringTable.GetString2(268184))
            SelectCMD = ResourceStrings.StringTable.GetString2(268188)

            ' A new adapter and command are built for every query rather than reused, so no
            ' parameters or text carry over between steps; Parameters.Clear on a new command has
            ' nothing to remove.
            da = New SqlDataAdapter
            da.SelectCommand = New SqlCommand
            With da.SelectCommand
                .Parameters.Clear()
                ' AddWithValue infers the SQL type from the .NET value, so both parameters are
                ' sent as string types; each query text must use the parameter names looked up
                ' here.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268192), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268196), cKey)

                ' The connection is shared application state; Fill opens it if it is closed and
                ' closes it again afterwards, and leaves it open if it was already open.
                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            ' The target is found by name in ds.Tables; the name must match one of the tables
            ' added above, because the indexer returns Nothing for an unknown name rather than
            ' creating a table.
            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268200)))
            da = Nothing
            'End Step 2

            'Step 4 - Populate Empty Dataset
            SelectCMD = ResourceStrings.StringTable.GetString2(268204)
            ' Same pattern as the step above, with its own query text, parameter names and target
            ' table; the steps run in order and share no results, so each one depends only on key
            ' and cKey.
            da = New SqlDataAdapter
            da.SelectCommand = New SqlCommand
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268208), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268212), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268216)))
            da = Nothing
            'End Step 4

            '-----------------------------
            'STEP 7'
            '-----------------------------

            SelectCMD = ResourceStrings.StringTable.GetString2(268220)
            da = New SqlDataAdapter()
            da.SelectCommand = New SqlCommand()
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268224), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268228), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268232)))
            da = Nothing

            '-----------------------------
            'STEP 8'
            '-----------------------------

            SelectCMD = ResourceStrings.StringTable.GetString2(268236)
            da = New SqlDataAdapter()
            da.SelectCommand = New SqlCommand()
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268240), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268244), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268248)))
            da = Nothing

            '-----------------------------
            'STEP 9'
            '-----------------------------

            SelectCMD = ResourceStrings.StringTable.GetString2(268252)
            da = New SqlDataAdapter()
            da.SelectCommand = New SqlCommand()
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268256), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268260), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268264)))
            da = Nothing

            '-----------------------------
            'STEP 10'
            '-----------------------------

            SelectCMD = ResourceStrings.StringTable.GetString2(268268)
            da = New SqlDataAdapter()
            da.SelectCommand = New SqlCommand()
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268272), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268276), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268280)))
            da = Nothing

            '-----------------------------
            'STEP 11'
            '-----------------------------

            SelectCMD = ResourceStrings.StringTable.GetString2(268284)
            da = New SqlDataAdapter()
            da.SelectCommand = New SqlCommand()
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268288), key)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(268292), cKey)

                .Connection = AppState.DbConnection
                .CommandText = SelectCMD
                .CommandType = CommandType.Text
            End With

            ' Last of the seven fills; when it succeeds, each query has filled its named table
            ' once.
            da.Fill(ds.Tables(ResourceStrings.StringTable.GetString2(268296)))
            da = Nothing
        Catch ex As Exception
            ' The exception is reported, not rethrown, so the caller cannot tell failure from
            ' success by the call alone; ds keeps the tables filled before the failing step and
            ' the rest stay empty.
            AppState.HandleError(errorSource & ResourceStrings.StringTable.GetString2(268300), ex.Message, "")
        Finally
            ' Runs on both paths and drops the reference to the last adapter.
            da = Nothing
        End Try

    End Sub
End Class
