' Persists one account record (id, name, access level, status flags) through the command,
' connection and reader shared on GlobalState. Save and Load move field values to and from the
' database, with statement texts, parameter names and column names fetched at run time through
' ProcessMemoryHelper.ResolveName. LogChanges and CheckAvailability go through DataAccess helpers,
' and CheckStatus runs a stored procedure on the shared command. Every method reconfigures the
' same GlobalState.DatabaseCommand, so each one sets its own type, text, connection and parameters
' rather than relying on earlier calls. Set the id before calling Load, since it is Load's only
' parameter.
Imports App.Localization

Public Class Account

    ''' <summary>
    ''' Zero and non-zero pick different statements in Save and decide whether the id is sent there;
    ''' Load and CheckAvailability always pass it.
    ''' </summary>
    Private mAccountId As Integer
    Private mAccountName As String
    Private mAccessLevel As Byte
    ''' <summary>
    ''' Filled by Load and the setter, but Save sends only the name, access level and id, so changes
    ''' made here are not written by Save.
    ''' </summary>
    Private mStatusFlags As Byte

    ''' <summary>
    ''' Returns True once the statement runs and False after any logged exception. The Finally block
    ''' clears the shared parameter list on both paths, so the next user of
    ''' GlobalState.DatabaseCommand starts empty.
    ''' </summary>
    Public Function Save() As Boolean
        Dim strSQL As String
        Try
            ' An id of 0 picks the first resolved statement and sends two parameters; any other id
            ' picks the second and adds the id as a third, so each statement text must expect that
            ' count.
            If Me.mAccountId = 0 Then
                strSQL = ProcessMemoryHelper.ResolveName(3144)
            Else
                strSQL = ProcessMemoryHelper.ResolveName(3148)
            End If
            ' Command refers to the shared GlobalState.DatabaseCommand, so every property set here
            ' stays on that object after return; CheckStatus leaves it in stored-procedure mode,
            ' which is why the type is reset here.
            Dim Command = GlobalState.DatabaseCommand
            Command.CommandType = CommandType.Text
            Command.CommandText = strSQL
            Command.Connection = GlobalState.DatabaseConnection
            With Command.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(3152), Me.mAccountName)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3156), Me.mAccessLevel)
                If Me.mAccountId <> 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(3160), Me.mAccountId)
            End With
            Command.ExecuteNonQuery()
            Command = Nothing
            Return True
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Returns True whenever the query runs without error, even if it finds no row; in that case
    ''' every field keeps its previous value.
    ''' </summary>
    Public Function Load() As Boolean
        Dim strSQL As String

        Try
            Dim Command = GlobalState.DatabaseCommand
            strSQL = ProcessMemoryHelper.ResolveName(3164)
            Command.CommandType = CommandType.Text
            Command.CommandText = strSQL
            Command.Connection = GlobalState.DatabaseConnection
            Command.Parameters.Clear()
            Command.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3168), Me.mAccountId)
            ' The reader is kept on GlobalState so the Finally block can close it even when a
            ' column read below throws.
            GlobalState.DatabaseReader = Command.ExecuteReader
            If GlobalState.DatabaseReader.HasRows Then
                ' Only the first row is read; any further rows are ignored.
                GlobalState.DatabaseReader.Read()
                ' Concatenating with an empty string turns a DBNull column into an empty string
                ' instead of failing.
                Me.mAccountName = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3172)) & ""
                ' The byte fields have no such guard: a null or a value outside 0 to 255 throws
                ' during conversion, which the catch turns into False after the name has already
                ' been set.
                Me.mAccessLevel = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3176))
                Me.mStatusFlags = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3180))
            End If
            Command = Nothing
            Return True
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            If GlobalState.DatabaseReader IsNot Nothing Then GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Each non-empty argument loses its last character, is wrapped between two resolved fragments
    ''' and appended to a resolved prefix, then run through DataAccess.ExecuteNonQuery. For example
    ''' "4,9," becomes "4,9" before wrapping; a one-character value leaves nothing between the
    ''' fragments.
    ''' </summary>
    Public Sub LogChanges(ByVal strCodigo As String, ByVal strNombre As String)
        Dim strSQL As String
        Try
            If strCodigo <> "" Then
                strCodigo = ProcessMemoryHelper.ResolveName(3184) & _
                        Mid(strCodigo, 1, Len(strCodigo) - 1) & _
                        ProcessMemoryHelper.ResolveName(3188)

                strSQL = ProcessMemoryHelper.ResolveName(3192) & strCodigo
                DataAccess.ExecuteNonQuery(strSQL)
            End If
            ' Runs independently of the first statement; an exception in the first skips this one,
            ' and exceptions are logged, not passed to the caller.
            If strNombre <> "" Then
                strNombre = ProcessMemoryHelper.ResolveName(3196) & _
                        Mid(strNombre, 1, Len(strNombre) - 1) & _
                        ProcessMemoryHelper.ResolveName(3200)

                strSQL = ProcessMemoryHelper.ResolveName(3204) & strNombre
                DataAccess.ExecuteNonQuery(strSQL)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no match for the current name and id, and
    ''' False when it finds one.
    ''' </summary>
    Public Function CheckAvailability() As Boolean
        Dim strSQL As String

        Try
            strSQL = ProcessMemoryHelper.ResolveName(3208)
            ' The id is always passed to RecordExists, but this extra resolved clause is appended
            ' only when the id is non-zero.
            If Me.mAccountId <> 0 Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(3212)
            End If
            If Not DataAccess.RecordExists(strSQL, Me.mAccountName, Me.mAccountId) Then Return True
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Function

    Public Function GetAccountId() As Integer
        Return Me.mAccountId
    End Function

    ''' <summary>
    ''' Setting 0 here makes the next Save take the zero-id branch.
    ''' </summary>
    Public Sub SetAccountId(ByVal value As Integer)
        Me.mAccountId = value
    End Sub

    Public Function GetAccountName() As String
        Return Me.mAccountName
    End Function

    Public Sub SetAccountName(ByVal value As String)
        Me.mAccountName = value
    End Sub

    Public Function GetAccessLevel() As Byte
        Return Me.mAccessLevel
    End Function

    Public Sub SetAccessLevel(ByVal value As Byte)
        Me.mAccessLevel = value
    End Sub

    Public Function GetStatusFlags() As Byte
        Return Me.mStatusFlags
    End Function

    Public Sub SetStatusFlags(ByVal value As Byte)
        Me.mStatusFlags = value
    End Sub

    ''' <summary>
    ''' Runs a stored procedure with the branch value as input and two output parameters seeded with
    ''' 0, then reads parameters back by resolved name. If the first one read is non-zero, it logs a
    ''' resolved prefix plus another parameter's value. It returns the last one read converted to
    ''' Boolean, so 0 gives False and any other value True. Any exception is logged and yields True.
    ''' </summary>
    Public Function CheckStatus(ByVal xBranch As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(3216)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3220), xBranch)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3224), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3228), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(3232)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(3236) & .Parameters(ProcessMemoryHelper.ResolveName(3240)).Value, "")
                End If
                Return .Parameters(ProcessMemoryHelper.ResolveName(3244)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return True
        End Try
    End Function

End Class
