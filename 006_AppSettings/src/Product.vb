' Product keeps one product's fields and moves them between memory and the database using
' DatabaseCommand on DatabaseConnection. Statement text, parameter names and column names are
' fetched by number from ProcessMemoryHelper.ResolveName. Save and Exists branch on whether _ID is
' zero, Load reads the row for _ID, FillTable loads a whole result set into a caller's DataTable,
' and Remove works on an id passed in. Save, Load and FillTable clear the command's parameters in
' Finally, and Load and FillTable also close DatabaseReader there, so those calls can follow one
' another on the same objects.
Imports System.Data.SqlClient
Imports App.Localization

Public Class Product

    ''' <summary>
    ''' A zero _ID makes Save use the statement without the id parameter, and makes Exists leave off
    ''' its extra fragment.
    ''' </summary>
    Dim _ID As Integer
    Dim _Number As Integer
    Dim _Name As String
    Dim _Code As String
    Dim _Description As String
    Dim _Price As Double
    Dim _Active As Boolean

    ''' <summary>
    ''' Number, code, description, price and active flag always go as five parameters, with _ID
    ''' added as a sixth only when it is non-zero. Returns False after a logged exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim SQLStr As String = ""
        Try
            If _ID = 0 Then
                SQLStr = ProcessMemoryHelper.ResolveName(2280)
            Else
                SQLStr = ProcessMemoryHelper.ResolveName(2284)
            End If

            With DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2288), _Number)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2292), _Code)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2296), _Description)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2300), _Price)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2304), _Active)
                    If _ID <> 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(2308), _ID)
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
            DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Each non-empty argument loses its last character, so "3,7," becomes "3,7". The trimmed text
    ''' itself goes between the resolved fragments, and the whole string runs through
    ''' DataAccess.ExecuteNonQuery with no parameter collection.
    ''' </summary>
    Public Sub LogFields(ByVal firstFields As String, ByVal secondFields As String)
        Try
            Dim SQLStr As String
            If firstFields <> "" Then
                firstFields = ProcessMemoryHelper.ResolveName(2312) & Mid(firstFields, 1, Len(firstFields) - 1) & ProcessMemoryHelper.ResolveName(2316)
                SQLStr = ProcessMemoryHelper.ResolveName(2320) & firstFields
                DataAccess.ExecuteNonQuery(SQLStr)
            End If
            If secondFields <> "" Then
                secondFields = ProcessMemoryHelper.ResolveName(2324) & Mid(secondFields, 1, Len(secondFields) - 1) & ProcessMemoryHelper.ResolveName(2328)
                SQLStr = ProcessMemoryHelper.ResolveName(2332) & secondFields
                DataAccess.ExecuteNonQuery(SQLStr)
            End If
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when _ID matches no row, which leaves the fields as they were. Returns True
    ''' after reading the first row.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            Dim SQLStr As String
            With DatabaseCommand
                SQLStr = ProcessMemoryHelper.ResolveName(2336)
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2340), _ID)
                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    DatabaseReader.Read()
                    _Number = CInt(DatabaseReader(ProcessMemoryHelper.ResolveName(2344)))
                    _Name = DatabaseReader(ProcessMemoryHelper.ResolveName(2348)) & ""
                    _Code = DatabaseReader(ProcessMemoryHelper.ResolveName(2352)) & ""
                    _Description = DatabaseReader(ProcessMemoryHelper.ResolveName(2356)) & ""
                    ' The price is converted to Double, rendered with a resolved format pattern
                    ' and parsed back, so _Price holds the value as that pattern rounds it. A null
                    ' here raises an error, and Load returns False.
                    _Price = CDbl(Format(CDbl(DatabaseReader(ProcessMemoryHelper.ResolveName(2360))), ProcessMemoryHelper.ResolveName(2364)) & "")
                    ' Passing the value through text lets CBool accept "True", "False" or a
                    ' numeric string such as "1".
                    _Active = CBool(DatabaseReader(ProcessMemoryHelper.ResolveName(2368)) & "")
                Else
                    ' Finally still runs on this early return, so the reader is closed and the
                    ' parameters are cleared.
                    Return False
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
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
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
    Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Property Number() As Int32
        Get
            Return _Number
        End Get
        Set(ByVal Value As Int32)
            _Number = Value
        End Set
    End Property
    Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal Value As String)
            _Code = Value
        End Set
    End Property
    Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property
    Property Price() As Double
        Get
            Return _Price
        End Get
        Set(ByVal Value As Double)
            _Price = Value
        End Set
    End Property
    Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs a resolved query with no parameters, loads every row into the caller's table and makes
    ''' one resolved column its primary key. When the query returns no rows, the table is left
    ''' untouched and gets no key.
    ''' </summary>
    Public Sub FillTable(ByRef outtable As DataTable)
        Dim columnarray(0) As DataColumn
        Try
            Dim SQLStr As String
            With DatabaseCommand
                SQLStr = ProcessMemoryHelper.ResolveName(2372)
                .CommandType = CommandType.Text
                .CommandText = SQLStr
                .Connection = DatabaseConnection
                DatabaseReader = .ExecuteReader
                If DatabaseReader.HasRows Then
                    outtable.Load(DatabaseReader)
                    columnarray(0) = outtable.Columns(ProcessMemoryHelper.ResolveName(2376))
                    ' Setting the key enforces uniqueness on that column. Duplicate or null values
                    ' in it make this assignment throw, and the general Catch logs the error.
                    outtable.PrimaryKey = columnarray
                End If
            End With
        Catch ex As SqlException
            LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        Finally
            DatabaseReader.Close()
            DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' True means DataAccess.RecordExists found no record with this product number. When _ID is
    ''' non-zero it is passed as well and an extra fragment is appended. After a logged exception
    ''' the function yields the default False.
    ''' </summary>
    Public Function Exists() As Boolean
        Try
            Dim SQLStr As String = ProcessMemoryHelper.ResolveName(2380)
            If _ID <> 0 Then
                SQLStr = SQLStr & ProcessMemoryHelper.ResolveName(2384)
            End If
            If Not DataAccess.RecordExists(SQLStr, CStr(_Number), _ID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Follows the same stored-procedure pattern as Customer.Remove. The id goes in and two outputs
    ''' start at 0. A non-zero value read under one resolved name is logged with a resolved prefix
    ''' and another value, and the result is CBool of a third value.
    ''' </summary>
    Public Function Remove(ByVal productId As Integer) As Boolean
        Try
            With DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(2388)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2392), productId)
                    ' Seeding the output parameters with 0 through AddWithValue gives each of them
                    ' an integer type.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2396), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2400), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(ProcessMemoryHelper.ResolveName(2404)).Value <> 0 Then
                    LogError(Err.Source, ProcessMemoryHelper.ResolveName(2408) & .Parameters(ProcessMemoryHelper.ResolveName(2412)).Value, "")
                End If
                Return CBool(.Parameters(ProcessMemoryHelper.ResolveName(2416)).Value)
            End With
        Catch ex As Exception
            LogError(ex.Source, ex.Message, "")
        End Try
        Return True
    End Function
End Class
