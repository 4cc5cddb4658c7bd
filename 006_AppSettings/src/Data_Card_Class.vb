' Saves, loads and checks account records and gathers statistics values through ADO.NET SqlClient.
' Every SQL text, parameter name and column name comes from ProcessMemoryHelper.ResolveName by a
' numeric key. Account2 works through the command, connection and reader held in GlobalState,
' which other code can also use. So each of its methods resets the command's type, text,
' connection and parameters before running it. Statistics creates its own SqlCommand, and its
' Insert and Refresh add filter text and parameters only for a nonzero activity or employee.
' Failures are sent to GlobalState.LogError and usually turned into a False result instead of
' being thrown to the caller.
Imports App.Localization

''' <summary>
''' Keeps one account row in private fields. The value of _id decides whether Save inserts or
''' updates, and it picks the row that Load reads.
''' </summary>
Public Class Account2
    Private _id As Integer
    Private _accountName As String
    Private _accountNumber As String
    Private _category As Byte
    Private _status As Byte
    Private _buffer() As Byte

    ''' <summary>
    ''' Sends name, number and category, and adds the id parameter only for an update. This keeps
    ''' the insert text and its parameter list matched. Returns True once ExecuteNonQuery completes
    ''' and False after any logged exception.
    ''' </summary>
    Public Function Save() As Boolean
        Dim sql As String

        Try
            ' The statement choice depends only on _id, so a caller that wants an insert must
            ' leave Id at 0.
            If _id = 0 Then sql = ProcessMemoryHelper.ResolveName(5484) Else sql = ProcessMemoryHelper.ResolveName(5488)
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5492), _accountName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5496), _accountNumber)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5500), _category)
                    If _id <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(5504), _id)
                    End If
                End With

                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Clearing here, whether the execute worked or failed, keeps this call's parameters
            ' out of the next command run on the shared object.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Reads the row whose key matches _id into the name, number, category and status fields. If no
    ''' row matches, the fields keep their earlier values and the method still returns True. True
    ''' therefore means the query ran, not that a row was found.
    ''' </summary>
    Public Function Load() As Boolean
        Dim sql As String

        Try
            With GlobalState.DatabaseCommand
                sql = ProcessMemoryHelper.ResolveName(5508)
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(5512), _id)
                ' The reader lives in GlobalState and is closed in Finally, so the shared
                ' connection is free for the next command.
                GlobalState.DatabaseReader = .ExecuteReader()
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    ' Joining an empty string makes a DBNull column arrive as an empty string
                    ' instead of failing the assignment.
                    _accountName = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(5516)) & ""
                    _accountNumber = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(5520)) & ""
                    ' These two columns get no such handling. They are converted implicitly to
                    ' Byte, so a null or a value outside 0 to 255 raises an exception, which is
                    ' logged, and Load returns False.
                    _category = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(5524))
                    _status = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(5528))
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
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Each non-empty argument is treated as a list whose last character is removed with Mid.
    ''' DataAccess.ListParameters then fills the dictionary with parameters and returns text that is
    ''' placed between two fixed pieces. A statement head is added in front and the result is run
    ''' with those parameters. For example, a seven-character argument passes its first six
    ''' characters on.
    ''' </summary>
    Public Sub WriteLog(ByVal name As String, ByVal number As String)
        Try
            ' An empty argument skips its statement. The two parts run one after the other, so the
            ' name statement can complete even if the number part then fails.
            If name <> "" Then
                Dim parameters As New Dictionary(Of String, String)
                name = ProcessMemoryHelper.ResolveName(5532) & DataAccess.ListParameters(Mid(name, 1, Len(name) - 1), parameters) & ProcessMemoryHelper.ResolveName(5536)
                Dim sqlCall As String = ProcessMemoryHelper.ResolveName(5540) & name
                DataAccess.ExecuteNonQueryWithParams(sqlCall, parameters)
            End If

            If number <> "" Then
                Dim parameters As New Dictionary(Of String, String)
                number = ProcessMemoryHelper.ResolveName(5544) & DataAccess.ListParameters(Mid(number, 1, Len(number) - 1), parameters) & ProcessMemoryHelper.ResolveName(5548)
                Dim sqlCall As String = ProcessMemoryHelper.ResolveName(5552) & number
                DataAccess.ExecuteNonQueryWithParams(sqlCall, parameters)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists reports no match for the account name. Both the
    ''' name and _id are always passed. A nonzero _id adds one more piece to the query text before
    ''' the check.
    ''' </summary>
    Public Function IsUnique() As Boolean
        Try
            Dim sqlCall As String
            sqlCall = ProcessMemoryHelper.ResolveName(5556)
            If _id <> 0 Then
                sqlCall &= ProcessMemoryHelper.ResolveName(5560)
            End If
            If Not DataAccess.RecordExists(sqlCall, _accountName, _id) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property AccountName() As String
        Get
            Return _accountName
        End Get
        Set(ByVal value As String)
            _accountName = value
        End Set
    End Property

    Public Property AccountNumber() As String
        Get
            Return _accountNumber
        End Get
        Set(ByVal value As String)
            _accountNumber = value
        End Set
    End Property

    Public Property Category() As Byte
        Get
            Return _category
        End Get
        Set(ByVal value As Byte)
            _category = value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return _status
        End Get
        Set(ByVal value As Byte)
            _status = value
        End Set
    End Property

    ''' <summary>
    ''' Calls a stored procedure with runid as input and two output parameters that start at 0.
    ''' After it runs, a nonzero value in one output is logged along with the other output's value.
    ''' The value returned is read from an output by name and converted implicitly to Boolean, so
    ''' any nonzero value becomes True.
    ''' </summary>
    Public Function Authorize(ByVal runid As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(5564)
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5568), runid)
                    ' AddWithValue with 0 creates integer parameters. The Direction is set on the
                    ' returned parameter object so the procedure can write a value back into it.
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5572), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5576), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters.Item(ProcessMemoryHelper.ResolveName(5580)).Value <> 0 Then
                    ' Err.Source is used because this branch has no exception object.
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(5584) & .Parameters.Item(ProcessMemoryHelper.ResolveName(5588)).Value, "")
                End If
                Return .Parameters.Item(ProcessMemoryHelper.ResolveName(5592)).Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return True
        End Try
    End Function

End Class

''' <summary>
''' Holds a set of numeric values and a cost center string for one combination of activity and
''' employee. Refresh fills them from the database and Insert writes them.
''' </summary>
Public Class Statistics
    Private _costCenter As String
    Private _asset As Integer
    Private _project As Integer
    Private _service As Integer
    Private _interim As Integer
    Private _wbs As Integer
    Private _activity As Integer
    Private _employee As Integer

    Public Property CostCenter() As String
        Get
            Return _costCenter
        End Get
        Set(ByVal value As String)
            _costCenter = value
        End Set
    End Property

    Public Property Asset() As Integer
        Get
            Return _asset
        End Get
        Set(ByVal value As Integer)
            _asset = value
        End Set
    End Property

    Public Property Project() As Integer
        Get
            Return _project
        End Get
        Set(ByVal value As Integer)
            _project = value
        End Set
    End Property

    Public Property Service() As Integer
        Get
            Return _service
        End Get
        Set(ByVal value As Integer)
            _service = value
        End Set
    End Property

    Public Property Interim() As Integer
        Get
            Return _interim
        End Get
        Set(ByVal value As Integer)
            _interim = value
        End Set
    End Property

    Public Property Wbs() As Integer
        Get
            Return _wbs
        End Get
        Set(ByVal value As Integer)
            _wbs = value
        End Set
    End Property

    Public Property Activity() As Integer
        Get
            Return _activity
        End Get
        Set(ByVal value As Integer)
            _activity = value
        End Set
    End Property

    Public Property Employee() As Integer
        Get
            Return _employee
        End Get
        Set(ByVal value As Integer)
            _employee = value
        End Set
    End Property
    ''' <summary>
    ''' Adds the activity and employee pieces to the text only when those values are nonzero, and
    ''' adds their parameters under the same conditions. For example, activity 7 with employee 0
    ''' adds only the activity piece and its parameter. GlobalState.StartDateText is always the last
    ''' parameter.
    ''' </summary>
    Public Function Insert() As Boolean
        Dim command As SqlClient.SqlCommand
        Try
            ' A new command is used here instead of the one in GlobalState, so these parameters
            ' never mix with Account2's calls.
            command = New SqlClient.SqlCommand
            Dim sql As String = ProcessMemoryHelper.ResolveName(5596)
            If _activity <> 0 Then
                sql &= ProcessMemoryHelper.ResolveName(5600)
            End If
            If _employee <> 0 Then
                sql &= ProcessMemoryHelper.ResolveName(5604)
            End If
            With command
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sql
                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5608), _service)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5612), _interim)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5616), _asset)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5620), _wbs)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5624), _costCenter)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5628), _project)
                    If _activity <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(5632), _activity)
                    End If
                    If _employee <> 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(5636), _employee)
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5640), GlobalState.StartDateText)
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            command = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs six queries that share one filter and one parameter set, and each query fills one
    ''' field. A query that returns exactly one row sets its field from a named column. Any other
    ''' row count sets a fixed default and makes the method return False, but the remaining queries
    ''' still run.
    ''' </summary>
    Public Function Refresh() As Boolean
        Dim command As New SqlClient.SqlCommand
        Dim adapter As New SqlClient.SqlDataAdapter
        Dim result As Boolean
        Dim data As New DataSet
        Dim filter As String
        Dim sql As String = ""
        filter = ""
        Try
            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
            End With
            ' The filter text is built once and added to all six queries, so it must match the
            ' parameters added below.
            If _activity <> 0 Then
                filter = ProcessMemoryHelper.ResolveName(5644)
            End If
            If _employee <> 0 Then
                filter &= ProcessMemoryHelper.ResolveName(5648)
            End If
            sql = ProcessMemoryHelper.ResolveName(5652)
            sql &= filter
            command.CommandText = sql
            ' The parameters are added once and reused by every query, so each query text must
            ' accept the same parameter names.
            With command.Parameters
                .Clear()
                If _activity <> 0 Then
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5656), _activity)
                End If
                If _employee <> 0 Then
                    .AddWithValue(ProcessMemoryHelper.ResolveName(5660), _employee)
                End If
                .AddWithValue(ProcessMemoryHelper.ResolveName(5664), GlobalState.StartDateText)
            End With
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            ' Zero rows and more than one row both count as a miss and lead to the default.
            If data.Tables.Item(0).Rows.Count <> 1 Then
                _service = 65
                result = False
            Else
                _service = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5668))
                ' Only this first query sets result to True, and the later ones can only set it to
                ' False. So True means all six queries returned exactly one row.
                result = True
            End If
            ' Clear removes the rows but keeps the table, so the next Fill writes into table 0
            ' again and the row check reads only fresh data.
            data.Clear()
            sql = ProcessMemoryHelper.ResolveName(5672)
            sql &= filter
            command.CommandText = sql
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            If data.Tables.Item(0).Rows.Count <> 1 Then
                _interim = 65
                result = False
            Else
                _interim = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5676))
            End If
            data.Clear()
            sql = ProcessMemoryHelper.ResolveName(5680)
            sql &= filter
            command.CommandText = sql
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            If data.Tables(0).Rows.Count <> 1 Then
                _asset = 16
                result = False
            Else
                _asset = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5684))
            End If
            data.Clear()
            sql = ProcessMemoryHelper.ResolveName(5688)
            sql &= filter
            command.CommandText = sql
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            If data.Tables(0).Rows.Count <> 1 Then
                _wbs = 2
                result = False
            Else
                _wbs = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5692))
            End If
            data.Clear()
            sql = ProcessMemoryHelper.ResolveName(5696)
            sql &= filter
            command.CommandText = sql
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            If data.Tables(0).Rows.Count <> 1 Then
                _project = 2
                result = False
            Else
                _project = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5700))
            End If
            data.Clear()
            sql = ProcessMemoryHelper.ResolveName(5704)
            sql &= filter
            command.CommandText = sql
            With adapter
                .SelectCommand = command
                .Fill(data)
            End With
            If data.Tables(0).Rows.Count <> 1 Then
                ' The cost center default is a string from ResolveName rather than a number,
                ' matching the String type of the field.
                _costCenter = ProcessMemoryHelper.ResolveName(5708)
                result = False
            Else
                _costCenter = data.Tables(0).Rows(0).Item(ProcessMemoryHelper.ResolveName(5712))
            End If
            data.Clear()
            Return result
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ' If a query throws partway through, fields set before it keep their new values and
            ' later fields keep their old ones.
            Return False
        Finally
            command = Nothing
            data = Nothing
            adapter = Nothing
        End Try
    End Function

End Class
