''' <summary>
''' Holds one record's fields in private members and moves them to and from the database over the
''' shared AppState.DbConnection. It also answers yes/no questions about conflicting rows.
''' SaveRecord sends the fields to a stored procedure and reads back an output status. LoadRecord
''' fills the fields from the first row a parameterized query returns for recordId, so recordId must
''' be set before calling it. ValidateName, CheckExists, IsCodeFree and IsNameFree each turn a
''' database check into a Boolean. Errors are reported through AppState.HandleError and become a
''' return value instead of propagating.
''' </summary>
Public Class RecordEntry
    ''' <summary>
    ''' Key passed to SaveRecord, LoadRecord and ValidateName; in ValidateName a value of zero
    ''' selects the shorter query.
    ''' </summary>
    Private recordId As Integer
    Private recordName As String
    Private recordCode As String
    Private description As String
    ''' <summary>
    ''' LoadRecord fills these Byte fields with CByte, so a column value above 255 raises
    ''' OverflowException and the load returns False.
    ''' </summary>
    Private priority As Byte
    Private rank As Byte
    Private rawData As Byte()
    Private flags As Byte
    Private status As Byte

    ''' <summary>
    ''' Returns True only when the procedure runs without an exception and its output status is
    ''' zero; every other path reports the problem and returns False.
    ''' </summary>
    Public Function SaveRecord() As Boolean

        Dim cmd As SqlClient.SqlCommand = Nothing

        Try

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandText = Resources2.StringTable.GetString2(8752)
                .Connection = AppState.DbConnection
                .CommandType = Data.CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(8756), recordId)
                    .AddWithValue(Resources2.StringTable.GetString2(8760), recordName)
                    .AddWithValue(Resources2.StringTable.GetString2(8764), recordCode)
                    .AddWithValue(Resources2.StringTable.GetString2(8768), description)
                    .AddWithValue(Resources2.StringTable.GetString2(8772), priority)
                    .AddWithValue(Resources2.StringTable.GetString2(8776), flags)
                    .AddWithValue(Resources2.StringTable.GetString2(8780), status)
                    ' The output parameter is seeded with 0 so it has a type and value before
                    ' execution; the procedure's value replaces it.
                    .AddWithValue(Resources2.StringTable.GetString2(8784), 0).Direction = Data.ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero status means the procedure reported a problem: for example, a status
                ' of 2 is appended to the error message and the method returns False.
                If .Parameters(Resources2.StringTable.GetString2(8788)).Value <> 0 Then
                    ' Err.Source reads the VB Err object, because no exception variable is in
                    ' scope on this path.
                    AppState.HandleError(Resources2.StringTable.GetString2(8792) + Err.Source, Resources2.StringTable.GetString2(8796) & .Parameters(Resources2.StringTable.GetString2(8800)).Value, Resources2.StringTable.GetString2(8804))
                    Return False
                End If
            End With

        Catch sqlEx As SqlClient.SqlException
            ' SQL errors pass the exception's source and message; any other exception falls
            ' through to the general handler below.
            AppState.HandleError(Resources2.StringTable.GetString2(8808) + sqlEx.Source, sqlEx.Message, Resources2.StringTable.GetString2(8812))
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(8816) + ex.Source, ex.Message, "")
            Return False
        Finally
            ' Finally runs on every Return, including the early Return False inside the With; the
            ' shared connection is not closed here.
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' True means the query ran, not that a row was found: with no rows the fields keep their
    ''' previous values and the result is still True.
    ''' </summary>
    Public Function LoadRecord() As Boolean

        Dim sql = "" : Dim cmd As SqlClient.SqlCommand = Nothing : Dim reader As SqlClient.SqlDataReader = Nothing

        Try

            sql = Resources2.StringTable.GetString2(8820)
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = Data.CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(8824), recordId)
                reader = .ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                    ' Concatenating with "" turns a DBNull column into an empty string instead of
                    ' raising an exception.
                    recordName = reader.Item(Resources2.StringTable.GetString2(8828)) & ""
                    recordCode = reader.Item(Resources2.StringTable.GetString2(8832)) & ""
                    description = reader.Item(Resources2.StringTable.GetString2(8836)) & ""
                    ' CByte throws on DBNull or out-of-range values. In that case the string
                    ' fields above are already updated, while this and later fields keep their old
                    ' values.
                    priority = CByte(reader.Item(Resources2.StringTable.GetString2(8840)))
                    rank = CByte(reader.Item(Resources2.StringTable.GetString2(8844)))
                    flags = CByte(reader.Item(Resources2.StringTable.GetString2(8848)))
                    status = CByte(reader.Item(Resources2.StringTable.GetString2(8852)))
                End If
                ' The reader is closed before returning, so the connection is free for the next
                ' command; without MARS a connection allows only one open reader.
                reader.Close()
            End With

            Return True

        Catch sqlEx As SqlClient.SqlException
            ' The query text is passed as the third argument, so the report shows which statement
            ' failed.
            AppState.HandleError(Resources2.StringTable.GetString2(8856) + sqlEx.Source, sqlEx.Message, sql)
            Return False
        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(8860) + ex.Source, ex.Message, "")
            Return False
        Finally
            ' Closes the reader if an exception left it open after ExecuteReader succeeded.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns True when DatabaseModule.RecordExists finds no matching row for the current name,
    ''' code and id; a match or an exception yields False.
    ''' </summary>
    Public Function ValidateName() As Boolean

        Dim sql = ""

        Try

            sql = Resources2.StringTable.GetString2(8864)
            ' With a nonzero recordId a second fragment is appended to the query; with 0 only the
            ' base query is used.
            If recordId <> 0 Then
                sql += Resources2.StringTable.GetString2(8868)
            End If

            If Not DatabaseModule.RecordExists(sql, recordName, recordCode, recordId) Then Return True

            Return False

        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(8872) + ex.Source, ex.Message, sql)

        End Try

        ' Reached only after the Catch, so an error counts as a failed validation.
        Return False

    End Function

    Public Function GetRecordId() As Integer
        Return recordId
    End Function

    Public Sub SetRecordId(ByVal value As Integer)
        recordId = value
    End Sub

    Public Function GetName() As String
        Return recordName
    End Function

    Public Sub SetName(ByVal value As String)
        recordName = value
    End Sub

    Public Function GetCode() As String
        Return recordCode
    End Function

    Public Sub SetCode(ByVal value As String)
        recordCode = value
    End Sub

    Public Function GetDescription() As String
        Return description
    End Function

    Public Sub SetDescription(ByVal value As String)
        description = value
    End Sub

    Public Function GetPriority() As Byte
        Return priority
    End Function

    Public Sub SetPriority(ByVal value As Byte)
        priority = value
    End Sub

    Public Function GetRank() As Byte
        Return rank
    End Function

    Public Sub SetRank(ByVal value As Byte)
        rank = value
    End Sub

    Public Function GetFlags() As Byte
        Return flags
    End Function

    Public Sub SetFlags(ByVal value As Byte)
        flags = value
    End Sub

    Public Function GetStatus() As Byte
        Return status
    End Function

    Public Sub SetStatus(ByVal value As Byte)
        status = value
    End Sub

    ''' <summary>
    ''' Returns the Boolean form of an output parameter from the stored procedure. On an exception
    ''' it returns True, the same answer as a set flag.
    ''' </summary>
    Public Function CheckExists(ByVal id As Integer) As Boolean

        Dim cmd As SqlClient.SqlCommand = Nothing

        Try

            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandType = Data.CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(8876)
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(8880), id)
                    ' Two output parameters are seeded with 0 before execution.
                    .AddWithValue(Resources2.StringTable.GetString2(8884), 0).Direction = Data.ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(8888), 0).Direction = Data.ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' A nonzero status is reported but does not stop the method; the flag is still
                ' returned below.
                If .Parameters(Resources2.StringTable.GetString2(8892)).Value <> 0 Then
                    AppState.HandleError(Resources2.StringTable.GetString2(8896) + Err.Source, Resources2.StringTable.GetString2(8900) & .Parameters(Resources2.StringTable.GetString2(8904)).Value, Resources2.StringTable.GetString2(8908))
                End If

                ' CBool maps 0 to False and any nonzero number to True.
                Return CBool(.Parameters(Resources2.StringTable.GetString2(8912)).Value)
            End With

        Catch ex As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(8916) + ex.Source, ex.Message, "")
            ' Callers cannot tell an error from a True result except through the reported error.
            Return True
        Finally
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' True when the query for id returns no rows; any row or an exception gives False.
    ''' </summary>
    Public Function IsCodeFree(ByVal id As Integer) As Boolean

        Dim cmd As SqlClient.SqlCommand = Nothing : Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sql = ""

        cmd = New SqlClient.SqlCommand

        Try

            sql = Resources2.StringTable.GetString2(8920)
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = Data.CommandType.Text
                cmd.Parameters.AddWithValue(Resources2.StringTable.GetString2(8924), id)
                ' Only HasRows is checked; no row is read.
                reader = .ExecuteReader()

                If reader.HasRows Then
                    ' Returning inside the With still runs Finally, which closes the reader.
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            ' Unlike the other handlers, the first argument carries no exception source.
            AppState.HandleError(Resources2.StringTable.GetString2(8928), ex.Message, "")
            Return False
        Finally
            ' AndAlso keeps IsClosed from being read when ExecuteReader threw and reader is still
            ' Nothing.
            If Not IsNothing(reader) AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            cmd = Nothing : reader = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as IsCodeFree, with its own query; id is the only parameter sent.
    ''' </summary>
    Public Function IsNameFree(ByVal id As Integer) As Boolean

        Dim cmd As SqlClient.SqlCommand = Nothing : Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sql = ""

        cmd = New SqlClient.SqlCommand

        Try

            sql = Resources2.StringTable.GetString2(8932)
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = Data.CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(8936), id)
                reader = .ExecuteReader()

                ' Any returned row means the name is taken, so the result is False.
                If reader.HasRows Then
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception

            ' An error gives False, the same answer as a conflict.
            AppState.HandleError(Resources2.StringTable.GetString2(8940), ex.Message, "")
            Return False

        Finally
            If Not IsNothing(reader) AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            cmd = Nothing : reader = Nothing
        End Try


    End Function

End Class
