' Persists one profile record (names, e-mail, phone, access level, status flags and a reset
' marker) using the same shared GlobalState command, connection and reader as the account class.
' Save and Load map fields to parameters and columns whose names, like the statement texts, come
' from ProcessMemoryHelper.ResolveName at run time. Set the profile id before calling Load,
' CheckAvailability or a Save meant as an update, since each reads it. LogChanges and
' CheckAvailability delegate to DataAccess, and CheckStatus runs a stored procedure with output
' parameters on the shared command.
Imports App.Localization

Public Class AccountProfile

    ''' <summary>
    ''' Zero selects the first statement in Save and leaves the id out of the parameters; any other
    ''' value is sent as an extra parameter.
    ''' </summary>
    Private mProfileId As Integer
    Private mFirstName As String
    Private mLastName As String
    Private mEmail As String
    Private mPhone As String
    Private mAccessLevel As Byte
    ''' <summary>
    ''' Read by Load and exposed through the accessors, but not among the values Save sends.
    ''' </summary>
    Private mStatusFlags As Byte
    Private mBinaryData As Byte()
    ''' <summary>
    ''' Save compares this to exactly 1 to decide whether to run an extra statement first; the value
    ''' is also saved as a parameter and reloaded by Load.
    ''' </summary>
    Private mResetRequired As Byte

    ''' <summary>
    ''' Returns True after the main statement executes and False after any logged exception; the
    ''' Finally block empties the shared parameter collection either way.
    ''' </summary>
    Public Function Save() As Boolean
        Dim strSQL As String

        Try
            ' Goes through DataAccess rather than the shared command, uses no values from this
            ' object, and has already run if the main statement then fails.
            If Me.mResetRequired = 1 Then
                strSQL = ProcessMemoryHelper.ResolveName(3248)
                DataAccess.ExecuteNonQuery(strSQL)
            End If
            ' A zero id sends six parameters; a non-zero id sends the same six plus the id, so the
            ' two resolved statement texts must expect those counts.
            If Me.mProfileId = 0 Then
                strSQL = ProcessMemoryHelper.ResolveName(3252)
            Else
                strSQL = ProcessMemoryHelper.ResolveName(3256)
            End If
            ' Type, text and connection are reapplied because the shared command may still carry a
            ' stored-procedure type or another text from an earlier call.
            Dim Command = GlobalState.DatabaseCommand
            Command.CommandType = CommandType.Text
            Command.CommandText = strSQL
            Command.Connection = GlobalState.DatabaseConnection
            With Command.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(3260), Me.mFirstName)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3264), Me.mLastName)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3268), Me.mEmail)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3272), Me.mPhone)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3276), Me.mAccessLevel)
                .AddWithValue(ProcessMemoryHelper.ResolveName(3280), Me.mResetRequired)
                If Me.mProfileId <> 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(3284), Me.mProfileId)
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
    ''' Reads the record for mProfileId and returns True whenever the query runs without error, even
    ''' if it finds nothing; then every field keeps its prior value.
    ''' </summary>
    Public Function Load() As Boolean
        Dim strSQL As String

        Try
            Dim Command = GlobalState.DatabaseCommand
            strSQL = ProcessMemoryHelper.ResolveName(3288)
            Command.CommandType = CommandType.Text
            Command.CommandText = strSQL
            Command.Connection = GlobalState.DatabaseConnection
            Command.Parameters.Clear()
            Command.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(3292), Me.mProfileId)
            GlobalState.DatabaseReader = Command.ExecuteReader
            If GlobalState.DatabaseReader.HasRows Then
                GlobalState.DatabaseReader.Read()
                ' The & "" guard turns DBNull text columns into empty strings. The three byte
                ' columns below have no guard, so a null or out-of-range value throws partway
                ' through, and the catch returns False with some fields already changed.
                Me.mFirstName = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3296)) & ""
                Me.mLastName = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3300)) & ""
                Me.mEmail = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3304)) & ""
                Me.mPhone = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3308)) & ""
                Me.mAccessLevel = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3312))
                Me.mStatusFlags = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3316))
                Me.mResetRequired = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(3320))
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
            ' An open reader blocks other reader commands on the same SqlConnection unless
            ' multiple active result sets are enabled, so it is closed on every path.
            If GlobalState.DatabaseReader IsNot Nothing Then GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' For each non-empty argument, the text minus its final character goes between two resolved
    ''' fragments and is run after a resolved prefix; for example "7,12," becomes "7,12". Empty
    ''' arguments are skipped. Any exception is logged and swallowed, so a failure in the first
    ''' statement also prevents the second.
    ''' </summary>
    Public Sub LogChanges(ByVal strCodigo As String, ByVal strNombre As String)
        Dim strSQL As String
        Try
            If strCodigo <> "" Then
                strCodigo = ProcessMemoryHelper.ResolveName(3324) & _
                        Mid(strCodigo, 1, Len(strCodigo) - 1) & _
                        ProcessMemoryHelper.ResolveName(3328)

                strSQL = ProcessMemoryHelper.ResolveName(3332) & strCodigo
                DataAccess.ExecuteNonQuery(strSQL)
            End If
            If strNombre <> "" Then
                strNombre = ProcessMemoryHelper.ResolveName(3336) & _
                        Mid(strNombre, 1, Len(strNombre) - 1) & _
                        ProcessMemoryHelper.ResolveName(3340)

                strSQL = ProcessMemoryHelper.ResolveName(3344) & strNombre
                DataAccess.ExecuteNonQuery(strSQL)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks DataAccess.RecordExists whether a row matches the first name, last name and id. It
    ''' returns True when none does and False when one does. The extra resolved clause is added only
    ''' for a non-zero id.
    ''' </summary>
    Public Function CheckAvailability() As Boolean
        Dim strSQL As String

        Try
            strSQL = ProcessMemoryHelper.ResolveName(3348)
            If Me.mProfileId <> 0 Then
                strSQL = strSQL & ProcessMemoryHelper.ResolveName(3352)
            End If
            If Not DataAccess.RecordExists(strSQL, Me.mFirstName, Me.mLastName, Me.mProfileId) Then Return True
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Public Function GetProfileId() As Integer
        Return Me.mProfileId
    End Function

    Public Sub SetProfileId(ByVal value As Integer)
        Me.mProfileId = value
    End Sub

    Public Function GetFirstName() As String
        Return Me.mFirstName
    End Function

    Public Sub SetFirstName(ByVal value As String)
        Me.mFirstName = value
    End Sub

    Public Function GetLastName() As String
        Return Me.mLastName
    End Function

    Public Sub SetLastName(ByVal value As String)
        Me.mLastName = value
    End Sub

    Public Function GetEmail() As String
        Return Me.mEmail
    End Function

    Public Sub SetEmail(ByVal value As String)
        Me.mEmail = value
    End Sub

    Public Function GetPhone() As String
        Return Me.mPhone
    End Function

    Public Sub SetPhone(ByVal value As String)
        Me.mPhone = value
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

    Public Function GetResetRequired() As Byte
        Return Me.mResetRequired
    End Function

    ''' <summary>
    ''' Only the value 1 triggers the extra statement in Save; 0, 2 or any other byte skips it.
    ''' </summary>
    Public Sub SetResetRequired(ByVal value As Byte)
        Me.mResetRequired = value
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with the branch value and two zero-seeded outputs, then reads
    ''' parameters back by resolved name. A non-zero first value is logged with a resolved prefix
    ''' and another parameter's value. The last value read is returned as a Boolean, so 0 is False
    ''' and anything else True. If anything throws, the error is logged and the result is True.
    ''' </summary>
    Public Function CheckStatus(ByVal xBranch As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(3356)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3360), xBranch)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3364), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(3368), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(3372)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(3376) & .Parameters(ProcessMemoryHelper.ResolveName(3380)).Value, "")
                End If
                Return .Parameters(ProcessMemoryHelper.ResolveName(3384)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return True
        End Try
    End Function

End Class
