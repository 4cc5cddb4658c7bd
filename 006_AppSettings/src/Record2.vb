' Maps one record held in private fields to the database using the shared GlobalState command,
' reader and connection. Save sends five fields to a stored procedure and checks an output code,
' and Load fills the fields from the first row returned for the current id. CheckUnique asks
' DataAccess whether a matching record exists, Notify runs one statement for each non-empty code
' string, and CanAccess reads a flag from a stored procedure. Failures are logged through
' GlobalState.LogError instead of being thrown. FirstName, LastName and Email expose vacscode,
' vacsname and vacsfather, and Status and Level expose vacsfield and vacsstat.
Imports System.Data.SqlClient
Imports App.Localization

Public Class Record2

#Region "Variables Locales"

    Private vacsid As Integer
    Private vacscode As String
    Private vacsname As String
    Private vacsfather As String
    Private vacsfield As Byte
    Private vacsstat As Byte
    Private asterisk As Byte()


#End Region

#Region "Metodos Publicas"

    ''' <summary>
    ''' Returns True only when the procedure's output code is 0. It returns False when the code is
    ''' nonzero or an exception occurs, and vacsstat is not among the values sent.
    ''' </summary>
    Public Function Save() As Boolean

        Try
            Dim lcscmd As SqlCommand = GlobalState.DatabaseCommand
            lcscmd.CommandText = ProcessMemoryHelper.ResolveName(13876)
            lcscmd.Connection = GlobalState.DatabaseConnection
            lcscmd.CommandType = CommandType.StoredProcedure

            With lcscmd.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(13880), vacsid)
                .AddWithValue(ProcessMemoryHelper.ResolveName(13884), vacscode)
                .AddWithValue(ProcessMemoryHelper.ResolveName(13888), vacsname)
                .AddWithValue(ProcessMemoryHelper.ResolveName(13892), vacsfather)
                .AddWithValue(ProcessMemoryHelper.ResolveName(13896), vacsfield)
                ' Seeding the output with 0 makes AddWithValue infer an integer parameter, which
                ' the procedure overwrites.
                .AddWithValue(ProcessMemoryHelper.ResolveName(13900), 0).Direction = ParameterDirection.Output

            End With

            lcscmd.ExecuteNonQuery()

            ' After execution the output code is compared with 0, and any other value is logged
            ' together with another parameter's value before the method returns False.
            If lcscmd.Parameters(ProcessMemoryHelper.ResolveName(13904)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(13908) & lcscmd.Parameters(ProcessMemoryHelper.ResolveName(13912)).Value, "")
                Return False
            End If

            lcscmd = Nothing

            Return True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch r As Exception
            GlobalState.LogError(r.Source, r.Message, "")
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Looks the record up by vacsid. When no row comes back, the fields keep their previous values
    ''' and the function still returns True. It returns False only after an exception.
    ''' </summary>
    Public Function Load() As Boolean

        Try
            Dim lcscmd As SqlCommand = GlobalState.DatabaseCommand
            Dim str As String

            str = ProcessMemoryHelper.ResolveName(13916)
            lcscmd.CommandType = CommandType.Text
            lcscmd.CommandText = str
            lcscmd.Connection = GlobalState.DatabaseConnection
            lcscmd.Parameters.Clear()
            lcscmd.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(13920), vacsid)

            ' The reader is kept in GlobalState so the Finally block can close it and free the
            ' shared connection for the next command.
            GlobalState.DatabaseReader = lcscmd.ExecuteReader

            If GlobalState.DatabaseReader.HasRows Then

                GlobalState.DatabaseReader.Read()

                ' Appending "" turns a DBNull column into an empty string before CStr, so null
                ' text columns load as "" instead of throwing.
                vacscode = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(13924)) & "")
                vacsname = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(13928)) & "")
                vacsfather = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(13932)) & "")
                ' The byte columns have no such guard, so DBNull or a value above 255 makes CByte
                ' throw. Fields assigned before the failing column keep their new values, and the
                ' method returns False.
                vacsfield = CByte(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(13936)))
                vacsstat = CByte(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(13940)))

            End If

            lcscmd = Nothing

            Return True

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function


    ''' <summary>
    ''' Each argument is handled on its own and skipped when it is empty. An exception in the first
    ''' statement is logged and also stops the second from running.
    ''' </summary>
    Public Sub Notify(ByVal LACode As String, ByVal AAGCode As String)

        Try

            Dim lclstrdatafilter As String

            If LACode <> "" Then
                ' Mid drops the last character and Replace doubles single quotes so the text stays
                ' inside a quoted SQL literal. For example, "O'Hara," becomes "O''Hara" before the
                ' fixed fragments are wrapped around it.
                LACode = ProcessMemoryHelper.ResolveName(13944) & Replace(Mid(LACode, 1, Len(LACode) - 1), "'", "''") & ProcessMemoryHelper.ResolveName(13948)
                lclstrdatafilter = ProcessMemoryHelper.ResolveName(13952) & LACode

                DataAccess.ExecuteNonQuery(lclstrdatafilter)

            End If

            If AAGCode <> "" Then
                ' Uses the same trimming and quote doubling as the LACode branch, with its own
                ' fragments.
                AAGCode = ProcessMemoryHelper.ResolveName(13956) & Replace(Mid(AAGCode, 1, Len(AAGCode) - 1), "'", "''") & ProcessMemoryHelper.ResolveName(13960)
                lclstrdatafilter = ProcessMemoryHelper.ResolveName(13964) & AAGCode

                DataAccess.ExecuteNonQuery(lclstrdatafilter)

            End If

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Returns the negation of DataAccess.RecordExists for vacscode, vacsname and vacsid, so True
    ''' means no matching record was found. After a logged exception the function falls through and
    ''' yields the default False.
    ''' </summary>
    Public Function CheckUnique() As Boolean

        Try

            Dim lclstrdatafilter As String = ProcessMemoryHelper.ResolveName(13968)

            ' A nonzero id appends one more fragment to the filter, while 0 leaves the base text
            ' unchanged.
            If vacsid <> 0 Then
                lclstrdatafilter = lclstrdatafilter + ProcessMemoryHelper.ResolveName(13972)
            End If

            Return Not DataAccess.RecordExists(lclstrdatafilter, vacscode, vacsname, vacsid)

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Function

    Public Property Id() As Integer
        Get
            Return vacsid
        End Get
        Set(ByVal value As Integer)
            vacsid = value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return vacscode
        End Get
        Set(ByVal value As String)
            vacscode = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return vacsname
        End Get
        Set(ByVal value As String)
            vacsname = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return vacsfather
        End Get
        Set(ByVal value As String)
            vacsfather = value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return vacsfield
        End Get
        Set(ByVal value As Byte)
            vacsfield = value
        End Set
    End Property

    Public Property Level() As Byte
        Get
            Return vacsstat
        End Get
        Set(ByVal value As Byte)
            vacsstat = value
        End Set
    End Property


    ''' <summary>
    ''' The output value is returned and converted implicitly to Boolean. A nonzero error output is
    ''' only logged and does not change the result. After an exception the method returns False.
    ''' </summary>
    Public Function CanAccess(ByVal con As Integer) As Boolean

        Try

            Dim lcscmd As SqlCommand = GlobalState.DatabaseCommand

            lcscmd.CommandType = CommandType.StoredProcedure
            lcscmd.Connection = GlobalState.DatabaseConnection
            lcscmd.CommandText = ProcessMemoryHelper.ResolveName(13976)
            Dim lcsprm As SqlParameterCollection = lcscmd.Parameters
            lcsprm.Clear()
            lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(13980), con)
            ' Both output parameters are seeded with 0 so AddWithValue types them as integers.
            lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(13984), 0).Direction = ParameterDirection.Output
            lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(13988), 0).Direction = ParameterDirection.Output

            lcscmd.ExecuteNonQuery()

            If lcscmd.Parameters(ProcessMemoryHelper.ResolveName(13992)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(13996) & lcscmd.Parameters(ProcessMemoryHelper.ResolveName(14000)).Value, "")

            End If

            ' Value is an Object, so a returned 0 gives False and any other number gives True. A
            ' DBNull cannot convert, so it throws and ends in the catch.
            Return lcscmd.Parameters(ProcessMemoryHelper.ResolveName(14004)).Value

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

        Return False

    End Function

#End Region


End Class
