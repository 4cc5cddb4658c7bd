' Holds one record's fields in private variables and moves them to and from the database through
' the command, connection and reader shared in GlobalState. Save inserts or updates depending on
' RecordId, Load fills the fields from the row matching RecordId, and IsAvailable asks DataAccess
' whether a match already exists. Notify runs two statements built from caller strings, and Verify
' calls a stored procedure and reads its output parameters. Every SQL fragment and every parameter
' or column name is looked up by number through ProcessMemoryHelper.ResolveName. Because the
' command and reader are shared, calls must not overlap.
Imports App.Localization

Public Class UserRecord
    ''' <summary>
    ''' Zero means the record has not been stored yet. Save inserts when it is zero and updates
    ''' otherwise, and Load and IsAvailable use it as the lookup key.
    ''' </summary>
    Private iRecordId As Integer
    Private iFirstName As String
    Private iLastName As String
    Private iAddress As String
    Private iCity As String
    Private iRegion As String
    Private iPostalCode As String
    Private iPhone As String
    Private iEmail As String
    Private iFax As String
    Private iNotes As String
    Private iStatus As Byte
    ''' <summary>
    ''' Load fills this field, but Save never sends it, so changes made through RecordType are not
    ''' written back.
    ''' </summary>
    Private iRecordType As Byte
    Private iSignature As Byte()

#Region "Metodos"
    Public Function Save() As Boolean
        Try
            Dim sSQL As String
            ' The statement is chosen here, and the parameter list below must match it: the insert
            ' text takes no id parameter and the update text takes one.
            If Me.iRecordId = 0 Then
                sSQL = ProcessMemoryHelper.ResolveName(800)
            Else
                sSQL = ProcessMemoryHelper.ResolveName(804)
            End If

            With GlobalState.DatabaseCommand
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                With .Parameters
                    ' The command is shared, so parameters left over from an earlier caller are
                    ' removed before this call's parameters are added.
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(808), Me.iFirstName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(812), Me.iLastName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(816), Me.iAddress)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(820), Me.iCity)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(824), Me.iRegion)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(828), Me.iPostalCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(832), Me.iPhone)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(836), Me.iEmail)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(840), Me.iFax)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(844), Me.iNotes)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(848), Me.iStatus)
                    ' Only updates bind the id. For example, RecordId 0 sends 11 parameters, while
                    ' RecordId 15 sends 12 with 15 last.
                    If Me.iRecordId <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(852), Me.iRecordId)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            ' True only means ExecuteNonQuery did not throw. The affected row count is not
            ' checked, so an update that matched no row still succeeds.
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

    Public Function Load() As Boolean
        Try
            Dim sSQL As String

            With GlobalState.DatabaseCommand
                sSQL = ProcessMemoryHelper.ResolveName(856)
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(860), Me.iRecordId)
                ' The reader is stored in GlobalState so that Finally can close it. It has to be
                ' closed before the shared connection runs another command.
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    ' Only the first row is read, even if RecordId matches several.
                    GlobalState.DatabaseReader.Read()
                    ' Concatenating with "" turns a database null into an empty string instead of
                    ' throwing.
                    Me.iFirstName = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(864)) & ""
                    Me.iLastName = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(868)) & ""
                    Me.iAddress = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(872)) & ""
                    Me.iCity = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(876)) & ""
                    Me.iRegion = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(880)) & ""
                    Me.iPostalCode = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(884)) & ""
                    Me.iPhone = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(888)) & ""
                    Me.iEmail = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(892)) & ""
                    Me.iFax = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(896)) & ""
                    Me.iNotes = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(900)) & ""
                    ' The Byte fields get no null guard. A null or out-of-range value throws and
                    ' Load returns False, but the string fields above have already been
                    ' overwritten.
                    Me.iStatus = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(904))
                    Me.iRecordType = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(908))
                Else
                    ' Returning from inside Try still runs Finally, so the reader is closed on the
                    ' no-row path as well.
                    Return False
                End If
            End With
            Return True
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            If GlobalState.DatabaseReader IsNot Nothing Then
                GlobalState.DatabaseReader.Close()
            End If
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' For each non-empty argument, the last character is dropped, the rest is wrapped between two
    ''' resolved fragments, a resolved prefix is added, and the result runs through
    ''' DataAccess.ExecuteNonQuery. For example, "5,7," becomes "5,7" before wrapping. Errors are
    ''' only logged, and the caller gets no result.
    ''' </summary>
    Public Sub Notify(ByVal sCampo As String,
                                 ByVal sCampo1 As String)
        Dim sSQL As String

        Try
            ' An empty argument skips its statement entirely. A one-character argument leaves
            ' nothing between the two fragments.
            If sCampo <> "" Then
                sCampo = ProcessMemoryHelper.ResolveName(912) &
                    Mid(sCampo, 1, Len(sCampo) - 1) &
                    ProcessMemoryHelper.ResolveName(916)

                sSQL = ProcessMemoryHelper.ResolveName(920) & sCampo
                DataAccess.ExecuteNonQuery(sSQL)
            End If

            If sCampo1 <> "" Then
                ' The second argument follows the same path as the first but uses its own
                ' fragments, so one statement can run without the other.
                sCampo1 = ProcessMemoryHelper.ResolveName(924) &
                    Mid(sCampo1, 1, Len(sCampo1) - 1) &
                    ProcessMemoryHelper.ResolveName(928)
                sSQL = ProcessMemoryHelper.ResolveName(932) & sCampo1
                DataAccess.ExecuteNonQuery(sSQL)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no match for FirstName and RecordId. For
    ''' stored records, an extra resolved fragment is added to the query first.
    ''' </summary>
    Public Function IsAvailable() As Boolean
        Dim sSQL As String
        Try
            sSQL = ProcessMemoryHelper.ResolveName(936)
            If Me.iRecordId <> 0 Then
                sSQL &= ProcessMemoryHelper.ResolveName(940)
            End If
            If Not DataAccess.RecordExists(sSQL, Me.iFirstName, Me.iRecordId) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Setting this to 0 makes the next Save insert a new row instead of updating.
    ''' </summary>
    Public Property RecordId() As Integer
        Get
            Return Me.iRecordId
        End Get
        Set(ByVal Value As Integer)
            Me.iRecordId = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return Me.iFirstName
        End Get
        Set(ByVal Value As String)
            Me.iFirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return Me.iLastName
        End Get
        Set(ByVal Value As String)
            Me.iLastName = Value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return Me.iAddress
        End Get
        Set(ByVal Value As String)
            Me.iAddress = Value
        End Set
    End Property

    Public Property City() As String
        Get
            Return Me.iCity
        End Get
        Set(ByVal Value As String)
            Me.iCity = Value
        End Set
    End Property

    Public Property Region() As String
        Get
            Return Me.iRegion
        End Get
        Set(ByVal Value As String)
            Me.iRegion = Value
        End Set
    End Property

    Public Property PostalCode() As String
        Get
            Return Me.iPostalCode
        End Get
        Set(ByVal Value As String)
            Me.iPostalCode = Value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return Me.iPhone
        End Get
        Set(ByVal Value As String)
            Me.iPhone = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me.iEmail
        End Get
        Set(ByVal Value As String)
            Me.iEmail = Value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return Me.iFax
        End Get
        Set(ByVal Value As String)
            Me.iFax = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return Me.iNotes
        End Get
        Set(ByVal Value As String)
            Me.iNotes = Value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return Me.iStatus
        End Get
        Set(ByVal Value As Byte)
            Me.iStatus = Value
        End Set
    End Property

    Public Property RecordType() As Byte
        Get
            Return Me.iRecordType
        End Get
        Set(ByVal Value As Byte)
            Me.iRecordType = Value
        End Set
    End Property

    ''' <summary>
    ''' Calls a stored procedure with IdProveedor and two output parameters, each seeded with 0. A
    ''' nonzero value in one output is logged together with the value of another output. The value
    ''' of an output parameter is returned as the result.
    ''' </summary>
    Public Function Verify(ByVal IdProveedor As Integer) As Boolean
        Try
            Dim oCmd As SqlClient.SqlCommand = GlobalState.DatabaseCommand
            With oCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(944)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(948), IdProveedor)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(952), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(956), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()

                ' The comparison and the string join rely on late-bound conversion of the
                ' parameter's Object value.
                If .Parameters(ProcessMemoryHelper.ResolveName(960)).Value <> 0 Then
                    ' Err.Source is used here rather than an exception, because no exception has
                    ' been raised at this point.
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(964) & .Parameters(ProcessMemoryHelper.ResolveName(968)).Value, "")
                End If
                ' The Object value is converted to Boolean implicitly: 0 gives False and any other
                ' number gives True.
                Return .Parameters(ProcessMemoryHelper.ResolveName(972)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ' Unlike the other methods, a failure here returns True after logging, so callers
            ' cannot tell an error apart from a True result.
            Return True
        End Try
    End Function

#End Region
End Class
