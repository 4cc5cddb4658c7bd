' Holds one entry's id, display name and active flag, and moves them to and from the database
' through parameterized statements taken from the resource string table. Persist, SendNotification
' and NameExists pass name/value dictionaries to DatabaseModule. Load builds its own SqlCommand on
' the shared AppState.DbConnection. The stored id steers Persist and NameExists: a zero id leaves
' out the id parameter, and a nonzero id adds it. Each method reports failures through
' AppState.HandleError with moduleName as the prefix, and returns a fallback value instead of
' throwing.
Imports System.Data.SqlClient

Public Class EntryRecord

    ''' <summary>
    ''' Prefix joined to a per-method suffix to form the source text passed to AppState.HandleError.
    ''' </summary>
    Private moduleName As String = Resources2.StringTable.GetString2(40508)
    Private _entryId As Integer
    Private _displayName As String
    Private _isActive As Boolean

    Public Function GetEntryId() As Integer
        Return _entryId
    End Function
    Public Sub SetEntryId(ByVal value As Integer)
        _entryId = value
    End Sub
    Public Function GetDisplayName() As String
        Return _displayName
    End Function
    Public Sub SetDisplayName(ByVal value As String)
        _displayName = value
    End Sub
    Public Function GetIsActive() As Boolean
        Return _isActive
    End Function
    Public Sub SetIsActive(ByVal value As Boolean)
        _isActive = value
    End Sub

    Public Function Persist() As Boolean

        Dim Values As Dictionary(Of String, String) = Nothing
        Dim Sql As String = ""
        Try
            Values = New Dictionary(Of String, String)

            ' A zero id picks the first statement and any other id picks the second. The id
            ' parameter below is added only in the nonzero case, so the statement choice and the
            ' parameter list must stay paired.
            If _entryId = 0 Then
                Sql = Resources2.StringTable.GetString2(40512)
            Else
                Sql = Resources2.StringTable.GetString2(40516)
            End If

            With Values
                .Clear()
                .Add(Resources2.StringTable.GetString2(40520), _displayName)
                ' Dates go over as strings produced by DateFormatting.FormatDate. The first is the
                ' application reference date; the second is today's date with the time part
                ' dropped.
                .Add(Resources2.StringTable.GetString2(40524), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Add(Resources2.StringTable.GetString2(40528), DateFormatting.FormatDate(CStr(Now.Date), False, True, True))
                .Add(Resources2.StringTable.GetString2(40532), CStr(AppState.ClientModuleId))
                .Add(Resources2.StringTable.GetString2(40536), CStr(AppState.ShiftId))
                ' CStr turns the flag into the text True or False, so the statement receives it as
                ' a string.
                .Add(Resources2.StringTable.GetString2(40540), CStr(_isActive))
                If _entryId <> 0 Then
                    .Add(Resources2.StringTable.GetString2(40544), CStr(_entryId))
                End If
            End With
            Return DatabaseModule.ExecuteNonQueryWithParameters(Sql, Values)

        Catch ex As SqlException
            ' Database errors hand the SQL text to the handler, while other errors pass an empty
            ' string; both paths return False.
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40548), ex.Message, Sql)
            Return False
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40552), ex.ToString, "")
            Return False
        Finally

        End Try
    End Function

    Public Function SendNotification(ByVal adjustmentID As Integer) As Boolean

        Dim Values As Dictionary(Of String, String) = Nothing
        Try
            Values = New Dictionary(Of String, String)
            ' Binds the reference date and time stamp, the client module, the shift and the given
            ' adjustment id, all as strings. It returns the DatabaseModule result, or False on any
            ' error.
            Dim Sql As String = Resources2.StringTable.GetString2(40556)

            Values.Clear()
            ' The first value joins the formatted reference date, a fixed separator, and the
            ' current time formatted with the pattern in AppState.ShortTimePattern.
            Values.Add(Resources2.StringTable.GetString2(40560), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & Resources2.StringTable.GetString2(40564) & Format(DateTime.Now, AppState.ShortTimePattern))
            Values.Add(Resources2.StringTable.GetString2(40568), CStr(AppState.ClientModuleId))
            Values.Add(Resources2.StringTable.GetString2(40572), CStr(AppState.ShiftId))
            Values.Add(Resources2.StringTable.GetString2(40576), CStr(adjustmentID))

            Return DatabaseModule.ExecuteNonQueryWithParameters(Sql, Values)

        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40580), ex.ToString, "")
            Return False
        Finally
            Values = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the row for _entryId. When no row comes back, the fields keep their current values and
    ''' the method still returns True.
    ''' </summary>
    Public Function Load() As Boolean
        Dim cmd As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim Sql As String = ""

        Try
            cmd = New SqlCommand
            With cmd
                Sql = Resources2.StringTable.GetString2(40584)
                .CommandType = CommandType.Text
                .CommandText = Sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40588), _entryId)
                reader = .ExecuteReader
                If reader.HasRows Then
                    reader.Read()
                    ' Concatenating with an empty string turns a DBNull name into an empty string
                    ' instead of throwing.
                    _displayName = reader(Resources2.StringTable.GetString2(40592)) & ""
                    ' CBool of a DBNull value throws, which lands in the general handler and makes
                    ' Load return False.
                    _isActive = CBool(reader(Resources2.StringTable.GetString2(40596)))
                End If
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40600), ex.ToString, Sql)
            Return False
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40604), ex.ToString, "")
            Return False
        Finally
            ' The reader is closed on every exit path, so another command can run on the shared
            ' connection afterwards.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the lookup query finds no rows and False when it finds any. An error also
    ''' yields True.
    ''' </summary>
    Public Function NameExists() As Boolean
        Dim Values As Dictionary(Of String, String) = Nothing
        Dim Sql As String = ""
        Try
            Values = New Dictionary(Of String, String)
            Sql = Resources2.StringTable.GetString2(40608)
            Values.Clear()
            Values.Add(Resources2.StringTable.GetString2(40612), _displayName)
            ' With a nonzero id, an extra fragment and the id parameter are appended, so the
            ' lookup for a saved entry differs from the lookup for a new one.
            If _entryId <> 0 Then
                Sql &= Resources2.StringTable.GetString2(40616)
                Values.Add(Resources2.StringTable.GetString2(40620), CStr(_entryId))
            End If

            If Not DatabaseModule.QueryHasRowsWithParameters(Sql, Values) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(moduleName & Resources2.StringTable.GetString2(40624), ex.ToString, "")
            Return True
        Finally
            Values = Nothing
        End Try
    End Function
End Class
