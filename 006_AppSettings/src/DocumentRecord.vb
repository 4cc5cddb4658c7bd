' Holds one job-hours row keyed by a part number and moves it to and from the database through
' stored procedures and text queries. Save sends every field except _flags on the shared
' GlobalState.DatabaseCommand and reads back error outputs. Load fills the fields from the first
' row returned for _recordId, using the instance's own _command. Load can run once per instance,
' because its Finally sets _command to Nothing and a later call then falls into the catch and
' returns False. Save, TryDelete and SaveGrid share the global command and connection, so
' parameter collections are cleared around each use.
Imports System.Data.SqlClient
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit

Public Class DocumentRecord
    Private _recordId As Integer
    Private _title As String
    Private _code As String
    Private _description As String
    Private _quantity As Integer
    Private _status As Byte
    Private _flags As Byte
    Private _buffer() As Byte
    Private _remark As String
    ''' <summary>
    ''' Private command used only by Load and created in the constructor; Load releases it when it
    ''' finishes.
    ''' </summary>
    Private _command As SqlCommand
    Private _reader As SqlDataReader
    ''' <summary>
    ''' Defaults to 1 in the constructor, while the other counters start at 0, so an unloaded record
    ''' is saved with one copy.
    ''' </summary>
    Private _copies As Integer
    Private _pages As Integer
    Private _rows As Integer
    Private _columns As Integer
    Private _sheets As Integer
    Public Sub New()
        _remark = ""
        _command = New SqlCommand
        _copies = 1
        _pages = 0
        _rows = 0
        _columns = 0
        _sheets = 0
    End Sub

    Public Function Save() As Boolean
        Try
            ' Runs on the global command shared with other records, so the parameters are cleared
            ' before they are added and again in Finally.
            With GlobalState.DatabaseCommand
                .CommandText = "sp_InsertJobHours"
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure

                With .Parameters
                    .Clear()
                    .AddWithValue("part_No", _recordId)
                    .AddWithValue("work_Desc", _title)
                    .AddWithValue("orderby_desc", _code)
                    .AddWithValue("release_Desc", _description)
                    .AddWithValue("route_start", _quantity)
                    .AddWithValue("route_IsUsed", _status)
                    .AddWithValue("part_IsUsed", _copies)
                    .AddWithValue("order_IsUsed", _pages)
                    .AddWithValue("release_IsUsed", _rows)
                    .AddWithValue("sales_order_IsUsed", _columns)
                    .AddWithValue("orderline_IsUsed", _sheets)
                    ' Seeded with 0 so the parameter is typed as an integer; the procedure
                    ' overwrites it, and any non-zero value marks a failed insert.
                    .AddWithValue("error_number_output", 0).Direction = ParameterDirection.Output
                    ' A size of -1 declares nvarchar(max), so the returned operator name and
                    ' message are not cut short.
                    .Add("operator_name_output", SqlDbType.NVarChar, -1).Direction = ParameterDirection.Output
                    .Add("error_message_output", SqlDbType.NVarChar, -1).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                If .Parameters("error_number_output").Value <> 0 Then
                    ' Only these two operator names produce the on-screen invalid-details message;
                    ' every other failure is written to the error log under code 2104002 instead.
                    If .Parameters("operator_name_output").Value.ToString = "log_function_string_output_value" Or .Parameters("operator_name_output").Value.ToString = "log_function_string_output_value2" Then
                        zaldetiaMsgBox.Show(GlobalState.MicroUnitLabel & "invalid_job_details", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        GlobalState.LogError(Err.Source, "2104002: " & .Parameters("error_message_output").Value, "")
                    End If
                    Return False
                End If

            End With

            Return True

        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Runs after the return value is already decided, leaving the shared command empty for
            ' the next caller whether the insert succeeded or not.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    Public Function Load() As Boolean
        Dim sql As String
        Try
            With _command
                sql = "get_JobHours"
                .CommandType = CommandType.StoredProcedure
                .CommandText = sql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@part_No", _recordId)
                _reader = .ExecuteReader()
                ' With no matching row the fields keep their previous values and Load still
                ' returns True, so True means only that the query ran.
                If _reader.HasRows Then
                    _reader.Read()
                    ' Concatenating with an empty string turns a DBNull column into "" rather than
                    ' throwing.
                    _title = _reader("work_Desc") & ""
                    _code = _reader("orderby_desc") & ""
                    _description = _reader("release_Desc") & ""
                    ' Val reads the leading numeric part of the text, so "12abc" gives 12 and
                    ' non-numeric text gives 0.
                    _quantity = Val(_reader("route_start"))
                    ' Implicit narrowing to Byte; a value above 255 throws an overflow, which the
                    ' catch logs before Load returns False.
                    _status = _reader("route_IsUsed")
                    ' The same column fills two fields: _flags keeps it as a Byte and _copies as
                    ' an Integer.
                    _flags = _reader("part_IsUsed")
                    _copies = Val(_reader("part_IsUsed"))
                    _pages = Val(_reader("order_IsUsed"))
                    _rows = Val(_reader("release_IsUsed"))
                    _columns = Val(_reader("sales_order_IsUsed"))
                    _sheets = Val(_reader("orderline_IsUsed"))
                End If
                Return True

            End With
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' The reader is closed before the command is dropped, so the shared connection is free
            ' for another reader afterwards.
            If Not IsNothing(_reader) Then
                If Not _reader.IsClosed Then
                    _reader.Close()
                End If
                _reader = Nothing
            End If
            _command = Nothing
        End Try
    End Function

    Public Sub LogPaths(ByVal firstValue As String, ByVal secondValue As String)
        Try
            Dim sql As String
            If firstValue <> "" Then
                ' Drops the last character before matching, so "abc;" is looked up as "abc".
                firstValue = Mid(firstValue, 1, Len(firstValue) - 1)
                sql = "select * from JobHours where work_Desc = @value"
                Using cmd As New SqlCommand(sql, GlobalState.DatabaseConnection)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@value", firstValue)
                    ' ExecuteNonQuery runs the select without handing any rows back; only
                    ' exceptions from it are seen, and those are logged, not rethrown.
                    cmd.ExecuteNonQuery()
                End Using
            End If
            If secondValue <> "" Then
                secondValue = Mid(secondValue, 1, Len(secondValue) - 1)
                sql = "select * from JobHours where release_Desc = @value"
                Using cmd As New SqlCommand(sql, GlobalState.DatabaseConnection)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@value", secondValue)
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Public Function CheckAvailability() As Boolean
        Try
            Dim sql As String
            ' When _recordId is 0 the text ends at "part_No"; otherwise " = " is appended, and
            ' DataAccess.RecordExists receives it together with the title, code and id.
            sql = "select * from JobHours where part_No"
            If _recordId <> 0 Then
                sql += " = "
            End If

            ' The result is inverted: True means RecordExists found nothing. If an exception is
            ' logged, the function ends without a Return and yields the Boolean default, False.
            If DataAccess.RecordExists(sql, _title, _code, _recordId) = False Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Function

    Public Property RecordId() As Int32
        Get
            Return _recordId
        End Get
        Set(ByVal value As Int32)
            _recordId = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property Quantity() As Int32
        Get
            Return _quantity
        End Get
        Set(ByVal value As Int32)
            _quantity = value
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

    Public Property Flags() As Byte
        Get
            Return _flags
        End Get
        Set(ByVal value As Byte)
            _flags = value
        End Set
    End Property

    Public Property Copies() As Int32
        Get
            Return _copies
        End Get
        Set(ByVal value As Int32)
            _copies = value
        End Set
    End Property

    Public Property Pages() As Int32
        Get
            Return _pages
        End Get
        Set(ByVal value As Int32)
            _pages = value
        End Set
    End Property

    Public Property Rows() As Int32
        Get
            Return _rows
        End Get
        Set(ByVal value As Int32)
            _rows = value
        End Set
    End Property

    Public Property Columns() As Int32
        Get
            Return _columns
        End Get
        Set(ByVal value As Int32)
            _columns = value
        End Set
    End Property

    Public Property Sheets() As Int32
        Get
            Return _sheets
        End Get
        Set(ByVal value As Int32)
            _sheets = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the route_start output of a stored procedure for the given part and returns it as a
    ''' Boolean.
    ''' </summary>
    Public Function TryDelete(ByVal id As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = "sp_get_route_start_for_part"
                With .Parameters
                    .Clear()
                    .AddWithValue("part_No", id)
                    .AddWithValue("error_number_output", 0).Direction = ParameterDirection.Output
                    .Add("error_message_output", SqlDbType.NVarChar, -1).Direction = ParameterDirection.Output
                    .AddWithValue("route_start", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A non-zero error number is logged under code 2104005, but route_start is still
                ' returned afterwards.
                If .Parameters("error_number_output").Value <> 0 Then
                    GlobalState.LogError(Err.Source, "2104005: " & .Parameters("error_message_output").Value, "")
                End If
                ' The output is implicitly converted to Boolean, so 0 gives False and any other
                ' number gives True.
                Return .Parameters("route_start").Value
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
        ' Reached only after an exception, so a failed call returns True.
        Return True
    End Function

    Public Sub SaveGrid(ByVal grid As KryptonDataGridView)
        Try
            Dim i As Integer
            Dim sql As String
            For i = 0 To grid.RowCount - 1
                ' Each row gets a fresh command that replaces the global one, so no parameters
                ' carry over from the previous iteration.
                GlobalState.DatabaseCommand = New SqlCommand
                ' The procedure name is numbered by row position: row 0 calls
                ' update_JobHours_Cust1 and row 2 calls update_JobHours_Cust3.
                sql = "update_JobHours_Cust" & i + 1
                With GlobalState.DatabaseCommand
                    .CommandText = sql
                    .CommandType = CommandType.StoredProcedure
                    .Connection = GlobalState.DatabaseConnection
                    ' Sends the value in the grid's second column (index 1) of the current row.
                    .Parameters.AddWithValue("work_Desc", grid(1, i).Value)
                    .ExecuteNonQuery()
                End With
            Next
        Catch ex As Exception
            ' An exception stops the loop, so rows after the failing one are not sent.
            GlobalState.LogError(Me.ToString() & "eee_Error", ex.Message, "")
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Sub

End Class
