' Carries the layout and audit values of one record for the user in _userName, and writes them,
' along with log and grid data, through SQL taken from the resource string table. Save and
' RefreshStamp build SqlCommands on the shared AppState.DbConnection. Save gates its write on an
' existence check, and RefreshStamp gates its write on a date compared with
' AppState.ReferenceDate. ExportGridRows turns a KryptonDataGridView into one parameterized
' statement per data cell via DatabaseModule, while LoadRecords and LoadIndexMap read back a
' DataTable and an ordered integer map. Errors go to AppState.HandleError with moduleName as the
' prefix.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class PageRecord
    ''' <summary>
    ''' Prefix joined to a per-method suffix to form the source text passed to AppState.HandleError.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(40280)
    Private _top As Integer
    Private _left As Integer
    Private _depth As Integer
    Private _height As Integer
    Private _width As Integer
    Private _createdOn As Date
    Private _lastUpdated As Date
    Private _priority As Integer
    Private _position As Integer
    Private _userName As String = ""
    Private _flags As Integer
    Private _version As Integer

    Public Function GetPosition() As Integer
        Return _position
    End Function
    Public Sub SetPosition(ByVal value As Integer)
        _position = value
    End Sub
    Public Function GetPriority() As Integer
        Return _priority
    End Function
    Public Sub SetPriority(ByVal value As Integer)
        _priority = value
    End Sub
    Public Function GetLastUpdated() As Date
        Return _lastUpdated
    End Function
    Public Sub SetLastUpdated(ByVal value As Date)
        _lastUpdated = value
    End Sub
    Public Function GetCreatedOn() As Date
        Return _createdOn
    End Function
    Public Sub SetCreatedOn(ByVal value As Date)
        _createdOn = value
    End Sub
    Public Function GetWidth() As Integer
        Return _width
    End Function
    Public Sub SetWidth(ByVal value As Integer)
        _width = value
    End Sub
    Public Function GetHeight() As Integer
        Return _height
    End Function
    Public Sub SetHeight(ByVal value As Integer)
        _height = value
    End Sub
    Public Function GetDepth() As Integer
        Return _depth
    End Function
    Public Sub SetDepth(ByVal value As Integer)
        _depth = value
    End Sub
    Public Function GetLeft() As Integer
        Return _left
    End Function
    Public Sub SetLeft(ByVal value As Integer)
        _left = value
    End Sub
    Public Function GetTop() As Integer
        Return _top
    End Function
    Public Sub SetTop(ByVal value As Integer)
        _top = value
    End Sub
    Public Function GetUserName() As String
        Return _userName
    End Function
    Public Sub SetUserName(ByVal value As String)
        _userName = value
    End Sub
    Public Function GetFlags() As Integer
        Return _flags
    End Function
    Public Sub SetFlags(ByVal value As Integer)
        _flags = value
    End Sub
    Public Function GetVersion() As Integer
        Return _version
    End Function
    Public Sub SetVersion(ByVal value As Integer)
        _version = value
    End Sub

    ''' <summary>
    ''' Runs a lookup keyed on the formatted _lastUpdated and _userName. If it returns any row, the
    ''' method ends without writing; otherwise it runs the second statement with the layout values.
    ''' </summary>
    Public Sub Save()
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim Sql As String = ""
        Try
            cmd = New SqlCommand

            Sql = Resources2.StringTable.GetString2(40284)
            With cmd
                .CommandText = Sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40288), DateFormatting.FormatDate(CStr(_lastUpdated), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40292), _userName)
                reader = .ExecuteReader
            End With

            If reader.HasRows Then
                ' Exit Sub still passes through Finally, which closes this reader.
                Exit Sub
            End If
            ' The reader must be closed before another command runs on the same connection,
            ' because a SqlConnection allows only one open reader unless multiple active result
            ' sets are enabled.
            reader.Close()

            'insert
            cmd = New SqlCommand
            Sql = Resources2.StringTable.GetString2(40296)
            With cmd
                .CommandText = Sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The first value is the fixed number -1, not taken from any field.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40300), -1)
                ' Unlike in the lookup above, _lastUpdated goes in here as a Date rather than as a
                ' formatted string.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40304), _lastUpdated)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40308), _depth)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40312), _width)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40316), _height)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40320), _top)
                ' Two further dates come from application state, the reference date and the last
                ' business date, and both are formatted as strings.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40324), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40328), Resources2.StringTable.GetString2(40332))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40336), _userName)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40340), DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            ' Errors are reported and swallowed, so the caller cannot tell from Save whether the
            ' write happened.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40344), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40348), ex.Message, "")
        Finally
            cmd = Nothing
            If reader IsNot Nothing Then
                reader.Close()
                reader = Nothing
            End If
        End Try
    End Sub

    Public Sub RefreshStamp()
        Dim cmd As SqlCommand = Nothing
        Dim Sql As String = ""
        Try
            ' The update runs only when the _lastUpdated date is later than the reference date.
            ' With a reference date of the 10th, a value on the 10th exits and a value on the 11th
            ' runs. Comparing .Date on both sides ignores the time parts.
            If _lastUpdated.Date <= AppState.ReferenceDate.Date Then
                Exit Sub
            End If
            Sql = Resources2.StringTable.GetString2(40352)
            cmd = New SqlCommand
            With cmd
                .CommandText = Sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40356), _userName)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40360), _lastUpdated)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40364), ex.ToString, "")
        Finally
            cmd = Nothing
        End Try
    End Sub

    Public Sub WriteLog(ByVal jobId As String, ByVal adjusted As Boolean, ByVal notes As String)
        Dim cmd As SqlCommand = Nothing
        Dim sql As String = ""

        Try
            ' Binds the job id, the adjusted flag as a Boolean, the notes and a fixed resource
            ' string, then executes the statement once. Failures are reported but not rethrown.
            sql = Resources2.StringTable.GetString2(40368)
            cmd = New SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40372), jobId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40376), adjusted)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40380), notes)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40384), Resources2.StringTable.GetString2(40388))
                .ExecuteNonQuery()
            End With

        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40392), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40396), ex.Message, "")
        Finally
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    Public Sub ExportGridRows(ByVal oGridView As KryptonDataGridView)

        Dim Values As Dictionary(Of String, String) = Nothing
        Dim Sql As String = ""
        Try
            ' Cell 0 of each row carries the row's date in its Tag, and rows dated before the
            ' reference date are skipped. Here ReferenceDate is compared as stored, including any
            ' time part, unlike the .Date comparison in RefreshStamp.
            For iXrow As Integer = 0 To oGridView.Rows.Count - 1
                If CDate(oGridView.Rows(iXrow).Cells(0).Tag).Date < AppState.ReferenceDate Then
                    Continue For
                End If
                ' Column 0 holds the date, so data columns start at 1 and each one yields its own
                ' statement. For example, a grid with 4 columns and 2 qualifying rows runs 6
                ' statements. The column's Tag supplies one value and the cell's Value another.
                For rw As Integer = 1 To oGridView.Columns.Count - 1
                    ' A fresh dictionary for each cell keeps the keys from colliding, since Add
                    ' throws on a duplicate key.
                    Values = New Dictionary(Of String, String)
                    Values.Add(Resources2.StringTable.GetString2(40400), CStr(oGridView.Rows(iXrow).Cells(rw).Value))
                    Values.Add(Resources2.StringTable.GetString2(40404), Resources2.StringTable.GetString2(40408))
                    Values.Add(Resources2.StringTable.GetString2(40412), DateFormatting.FormatDate(CStr(oGridView.Rows(iXrow).Cells(0).Tag), False, True, True))
                    Values.Add(Resources2.StringTable.GetString2(40416), CStr(oGridView.Columns(rw).Tag))
                    Values.Add(Resources2.StringTable.GetString2(40420), _userName)

                    Sql = Resources2.StringTable.GetString2(40424)
                    ' An exception on any cell, such as a Tag that CDate cannot convert, ends both
                    ' loops. This method does not undo statements already run.
                    DatabaseModule.ExecuteNonQueryWithParameters(Sql, Values)
                Next
            Next
        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40428), ex.Message, Sql)
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40432), ex.Message, "")
        Finally
            If Values IsNot Nothing Then
                Values = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query from a base fragment, optional filter fragments and a closing fragment,
    ''' then fills a DataTable through a SqlDataAdapter. The Sql argument is bound as a parameter
    ''' value, not run as query text.
    ''' </summary>
    Public Function LoadRecords(ByVal Sql As String, ByVal FC As Integer, ByVal dept As Integer, ByVal D As Integer, ByVal blnGosMinus As Boolean) As DataTable
        Dim da As SqlDataAdapter = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim dt As DataTable = Nothing
        Dim mySql As String = ""
        Try
            mySql = Resources2.StringTable.GetString2(40436)

            ' Each numeric filter counts only when it is positive, and blnGosMinus only when it is
            ' True. The parameters below are added under the same tests, so text and parameters
            ' stay in step. For example, with FC = 5, D = 0, dept = 2 and False, the FC and dept
            ' fragments are appended and three parameters are bound.
            If FC > 0 Then
                mySql &= Resources2.StringTable.GetString2(40440)
            End If
            If D > 0 Then
                mySql &= Resources2.StringTable.GetString2(40444)
            End If
            If dept > 0 Then
                mySql &= Resources2.StringTable.GetString2(40448)
            End If
            If blnGosMinus Then
                mySql &= Resources2.StringTable.GetString2(40452)
            End If

            mySql &= Resources2.StringTable.GetString2(40456)
            dt = New DataTable
            cmd = New SqlCommand
            ' The adapter creates its own SelectCommand from the text and connection, and the
            ' parameters are attached to that command.
            da = New SqlDataAdapter(mySql, AppState.DbConnection)
            With da.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40460), Sql)

                If FC > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(40464), FC)
                End If

                If D > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(40468), D)
                End If

                If dept > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(40472), dept)
                End If

                If blnGosMinus Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(40476), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                End If
            End With
            da.Fill(dt)
            da.Dispose()
            Return dt
        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40480), ex.Message, mySql)
            ' Callers receive Nothing on any error and must check for it before using the table.
            Return Nothing
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40484), ex.Message, "")
            Return Nothing
        Finally
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads one integer column for _userName and numbers the rows from 1 in read order. For
    ''' example, rows with values 7, 3 and 9 give {1:7, 2:3, 3:9}.
    ''' </summary>
    Public Function LoadIndexMap() As Dictionary(Of Integer, Integer)
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim Values As Dictionary(Of Integer, Integer) = Nothing
        Dim sql As String = ""
        Try
            sql = Resources2.StringTable.GetString2(40488)
            cmd = New SqlCommand
            Values = New Dictionary(Of Integer, Integer)
            Values.Clear()

            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40492), _userName)
                reader = .ExecuteReader
            End With
            If reader.HasRows Then
                Do While reader.Read()
                    ' Keys come from the current count, so they stay consecutive and never
                    ' collide.
                    Values.Add(Values.Count + 1, CInt(reader(Resources2.StringTable.GetString2(40496))))
                Loop
            End If
            Return Values
        Catch ex As SqlException
            ' On error the map is returned holding whatever rows were read before the failure, so
            ' callers may get a partial or empty map.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40500), ex.ToString, "")
            Return Values
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40504), ex.ToString, "")
            Return Values
        Finally
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
            End If
            ' The reader is closed on every path, so another command can use the shared connection
            ' afterwards.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            reader = Nothing
        End Try
    End Function

End Class
