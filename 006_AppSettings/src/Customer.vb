' Customer keeps one customer's fields in memory and moves them to and from the database through
' DatabaseCommand on DatabaseConnection. Save, Load and Remove each set up that command from
' scratch. SQL text, parameter names and column names are all fetched by number from
' ProcessMemoryHelper.ResolveName rather than written inline. _ID drives most of the flow: Load
' reads the row for it, Save and Exists pick their statement by whether it is zero, and Remove
' takes its key as an argument instead. Each database method catches its own exceptions and passes
' them to LogError rather than letting them propagate.
Imports System.Data.SqlClient
Imports App.Localization

Public Class Customer

    ''' <summary>
    ''' A zero _ID makes Save use the statement that takes no ID parameter, and makes Exists leave
    ''' off its extra fragment.
    ''' </summary>
    Dim _ID As Integer
    Dim _FirstName As String
    Dim _LastName As String
    Dim _Email As String
    Dim _Level As Integer
    Dim _Address As String
    Dim _Type As Byte
    Dim _Status As Byte
    Dim _Picture() As Byte

    ''' <summary>
    ''' Sends the current fields as named parameters through the statement that _ID selects. _ID is
    ''' appended as a sixth parameter only when it is non-zero, so the two statements pair with five
    ''' and six parameters. Returns True once ExecuteNonQuery completes, and False after a logged
    ''' exception.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            Dim SQLStr As String
            If _ID = 0 Then
                SQLStr = ProcessMemoryHelper.ResolveName(2420)
            Else
                SQLStr = ProcessMemoryHelper.ResolveName(2424)
            End If

            With DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                With .Parameters
                    ' Clearing first drops anything a previous call left behind, because every
                    ' method here reuses the same command object.
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2428), _FirstName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2432), _LastName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2436), _Email)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2440), _Level)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2444), _Type)
                    If _ID <> 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(2448), _ID)
                End With
                .ExecuteNonQuery()
            End With

            Return True
        Catch ex As SqlException
            LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs on success and on failure, so the next user of DatabaseCommand starts with no
            ' stale parameters.
            DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Fills the fields from the first row returned for _ID. When no row comes back, the fields
    ''' keep their earlier values and the method still returns True, so a True result does not show
    ''' that the customer was found.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            Dim SQLStr As String
            With DatabaseCommand
                SQLStr = ProcessMemoryHelper.ResolveName(2452)
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2456), _ID)
                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    DatabaseReader.Read()
                    ' Concatenating with an empty string turns a database null into "" instead of
                    ' raising an error. The CInt and CByte reads below have no such step, so a
                    ' null in those columns lands in the Catch and Load returns False.
                    _FirstName = DatabaseReader(ProcessMemoryHelper.ResolveName(2460)) & ""
                    _LastName = DatabaseReader(ProcessMemoryHelper.ResolveName(2464)) & ""
                    _Email = DatabaseReader(ProcessMemoryHelper.ResolveName(2468)) & ""
                    _Level = CInt(DatabaseReader(ProcessMemoryHelper.ResolveName(2472)))
                    _Address = DatabaseReader(ProcessMemoryHelper.ResolveName(2476)) & ""
                    _Type = CByte(DatabaseReader(ProcessMemoryHelper.ResolveName(2480)))
                    _Status = CByte(DatabaseReader(ProcessMemoryHelper.ResolveName(2484)))
                End If
            End With
            Return True
        Catch ex As SqlException
            LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' An open reader blocks further commands on the same connection, so it is closed
            ' whether or not the read succeeded.
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Each non-empty argument loses its final character before use, so "Ann,Bob," becomes
    ''' "Ann,Bob". DataAccess.ListParameters receives the trimmed list and an empty dictionary. Its
    ''' returned text is wrapped between two resolved fragments and appended to a resolved statement
    ''' prefix. The same dictionary then goes to ExecuteNonQueryWithParams with the finished SQL.
    ''' </summary>
    Public Sub LogNames(ByVal firstNames As String, ByVal secondNames As String)
        Try
            Dim SQLStr As String
            If firstNames <> "" Then
                Dim parameters As New Dictionary(Of String, String)
                firstNames = ProcessMemoryHelper.ResolveName(2488) & DataAccess.ListParameters(Mid(firstNames, 1, Len(firstNames) - 1), parameters) & ProcessMemoryHelper.ResolveName(2492)
                SQLStr = ProcessMemoryHelper.ResolveName(2496) & firstNames
                DataAccess.ExecuteNonQueryWithParams(SQLStr, parameters)
            End If
            If secondNames <> "" Then
                ' A fresh dictionary keeps the second statement's parameters apart from the first
                ' one's.
                Dim parameters As New Dictionary(Of String, String)
                secondNames = ProcessMemoryHelper.ResolveName(2500) & DataAccess.ListParameters(Mid(secondNames, 1, Len(secondNames) - 1), parameters) & ProcessMemoryHelper.ResolveName(2504)
                SQLStr = ProcessMemoryHelper.ResolveName(2508) & secondNames
                DataAccess.ExecuteNonQueryWithParams(SQLStr, parameters)
            End If
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no record for the first and last name, and
    ''' False when it finds one. A non-zero _ID adds a further fragment to the query and is passed
    ''' along with the names. After a logged exception the function ends without an explicit Return,
    ''' so Visual Basic yields the default False.
    ''' </summary>
    Public Function Exists() As Boolean
        Try
            Dim SQLStr As String = ProcessMemoryHelper.ResolveName(2512)
            If _ID <> 0 Then
                SQLStr = SQLStr & ProcessMemoryHelper.ResolveName(2516)
            End If
            If Not DataAccess.RecordExists(SQLStr, _FirstName, _LastName, _ID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        End Try
    End Function

#Region "Property Procedure "
    Property Id() As Int32
        Get
            Return _ID
        End Get
        Set(ByVal Value As Int32)
            _ID = Value
        End Set
    End Property
    Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal Value As String)
            _FirstName = Value
        End Set
    End Property
    Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal Value As String)
            _LastName = Value
        End Set
    End Property
    Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property
    Property Level() As Int32
        Get
            Return _Level
        End Get
        Set(ByVal Value As Int32)
            _Level = Value
        End Set
    End Property
    Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal Value As String)
            _Address = Value
        End Set
    End Property
    Property [Type]() As Byte
        Get
            Return _Type
        End Get
        Set(ByVal Value As Byte)
            _Type = Value
        End Set
    End Property
    Property Status() As Byte
        Get
            Return _Status
        End Get
        Set(ByVal Value As Byte)
            _Status = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs a stored procedure that takes the given id as input and has two output parameters
    ''' seeded with 0. After execution, the value read back under one resolved name is compared with
    ''' zero; a non-zero value is logged with a resolved prefix and the value under another resolved
    ''' name. The result is CBool of the value under a third resolved name, so the procedure's
    ''' output decides the outcome, not just the absence of an exception.
    ''' </summary>
    Public Function Remove(ByVal customerId As Integer) As Boolean
        Try
            With DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(2520)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2524), customerId)
                    ' AddWithValue still needs an initial value for an output parameter, and the 0
                    ' gives it an integer type.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2528), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2532), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(2536)).Value <> 0 Then
                    LogError(Err.Source, ProcessMemoryHelper.ResolveName(2540) & .Parameters(ProcessMemoryHelper.ResolveName(2544)).Value, "")
                End If
                Return CBool(.Parameters(ProcessMemoryHelper.ResolveName(2548)).Value)
            End With
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
            Return False
        End Try
        Return True
    End Function
End Class
