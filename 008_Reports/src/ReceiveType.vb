' Two classes each hold one record's id and code, and DocumentRecord also holds an archived flag
' and a description; they read and write it over the shared AppState.DbConnection. Every command
' text and parameter name is looked up through Labels.GetLabel. An id of zero means the record has
' no database row yet, and this decides which command or parameters Save sends. Load fills the
' other fields from the row matching the current id, so ItemId or DocumentId must be set before it
' is called. Errors are passed to AppState.HandleError, and the methods return a Boolean instead
' of throwing.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' A code-only record; IsUnique is meant to be checked before Save, which writes _code under _id.
''' </summary>
Public Class ItemRecord
    ''' <summary>
    ''' Set once by the constructor and prefixed to every error caption passed to
    ''' AppState.HandleError.
    ''' </summary>
    Private _className As String

    ''' <summary>
    ''' Zero until assigned; zero selects the add command in Save and drops the id parameter.
    ''' </summary>
    Private _id As Int32
    Private _code As String


    Public Sub New()
        _className = Labels.GetLabel("CodeType")
    End Sub

    ''' <summary>
    ''' Runs as plain command text rather than a stored procedure, and returns True once
    ''' ExecuteNonQuery completes, whatever row count it reports.
    ''' </summary>
    Public Function Save() As Boolean
        Dim strStoredProcedure As String = ""
        Dim cmd As SqlCommand = Nothing
        Try
            If Me._id = 0 Then
                strStoredProcedure = Labels.GetLabel("addReceiveType")
            Else
                strStoredProcedure = Labels.GetLabel("updateReceiveType")
            End If
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.Text
                .CommandText = strStoredProcedure
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Labels.GetLabel("code"), Me._code)

                    ' Only the update command receives an id parameter; the add command gets the
                    ' code alone.
                    If Me._id <> 0 Then
                        .AddWithValue(Labels.GetLabel("id"), Me._id)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(_className & Labels.GetLabel("errorSavingType"), ex.Message, strStoredProcedure)
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorSavingType"), ex.Message, "")
            Return False
        Finally
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs the select with _id as its only parameter and copies the code column into _code.
    ''' </summary>
    Public Function Load() As Boolean
        Dim strSelectQuery As String = ""
        Dim dt As SqlDataReader = Nothing
        Dim cmd As SqlCommand = Nothing
        Try
            strSelectQuery = Labels.GetLabel("getReceiveTypeData")
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.Text
                .CommandText = strSelectQuery
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Labels.GetLabel("id"), Me._id)

                dt = .ExecuteReader
            End With
            ' When no row matches, _code keeps its previous value and the method still returns
            ' True.
            If dt.HasRows Then
                dt.Read()
                _code = dt(Labels.GetLabel("code")) & ""
            End If
            Return True
        Catch ex As SqlException
            AppState.HandleError(_className & Labels.GetLabel("errorLoadingType"), ex.Message, strSelectQuery)
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorLoadingType"), ex.Message, "")
            Return False
        Finally
            ' The reader is closed here on every path, including after a failed read.
            If (dt IsNot Nothing) Then
                dt.Close()
                dt = Nothing
            End If
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Expects strValues to end with one extra character, such as a trailing separator, which is
    ''' cut off before the list is wrapped. For example "3,5," becomes "3,5" between the inListStart
    ''' and inListEnd texts, after the commandPrefix text. An empty string runs nothing.
    ''' </summary>
    Public Sub RunCommand(ByVal strValues As String, ByVal strParam As String)
        Try
            If strValues <> "" Then
                strValues = Labels.GetLabel("inListStart") & Mid(strValues, 1, Len(strValues) - 1) & Labels.GetLabel("inListEnd")
                Dim strCommand As String = Labels.GetLabel("commandPrefix") & strValues
                DatabaseModule.ExecuteCommand(strCommand)
            End If
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorRunningCommand"), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when DatabaseModule.RecordExists finds no match for the code. A failure
    ''' also returns False, so an error reads as "not unique".
    ''' </summary>
    Public Function IsUnique() As Boolean
        Try
            Dim strWhere As String = Labels.GetLabel("checkCode")
            ' For a saved record an extra clause is appended to the condition, and _id is passed
            ' to RecordExists along with the code.
            If Me._id <> 0 Then
                strWhere += Labels.GetLabel("excludeID")
            End If

            If Not DatabaseModule.RecordExists(strWhere, _code, _id) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorCheckingDataExist"), ex.Message, "")
            Return False
        End Try
    End Function

#Region " Generated Properties "

    Public Property ItemId() As Int32
        Get
            Return _id
        End Get
        Set(ByVal Value As Int32)
            _id = Value
        End Set
    End Property
    Public Property ItemName() As String
        Get
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Deletes by the id argument, not by _id. The procedure reports through two output parameters
    ''' that start at 0.
    ''' </summary>
    Public Function DeleteItem(ByVal intID As Integer) As Boolean
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Labels.GetLabel("spDeleteReceiveType")
                With .Parameters
                    .Clear()
                    .AddWithValue(Labels.GetLabel("id"), intID)
                    .AddWithValue(Labels.GetLabel("returnValue"), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Labels.GetLabel("msg"), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A nonzero return value is reported together with the msg output, but execution
                ' continues to the return below.
                If .Parameters(Labels.GetLabel("returnValue")).Value <> 0 Then
                    AppState.HandleError(_className & Labels.GetLabel("myReturnValue"), Labels.GetLabel("returnValuePrefix") & .Parameters(Labels.GetLabel("msg")).Value, Labels.GetLabel("errorParameter"))
                End If
                ' CBool maps the output so 0 gives False and any nonzero value gives True.
                Return CBool(.Parameters(Labels.GetLabel("returnValue")).Value)
            End With
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorDeletingType"), ex.Message, "")
            ' The exception path returns True.
            Return True
        Finally
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function
End Class

''' <summary>
''' Unlike ItemRecord, Save always calls one stored procedure and reads its status from output
''' parameters.
''' </summary>
Public Class DocumentRecord
    Private _className As String

    Private _id As Int32
    Private _code As String

    ''' <summary>
    ''' Sent as rrvIsActive only when the record is new (id 0); an existing record always sends 0
    ''' there.
    ''' </summary>
    Private _isArchived As Boolean
    Private _description As String

    Public Sub New()
        _className = Labels.GetLabel("CodeType")
    End Sub

    ''' <summary>
    ''' Always sends an id parameter, 0 for a new record. It returns False when the procedure's
    ''' returnValue output is nonzero.
    ''' </summary>
    Public Function Save() As Boolean
        Dim strStoredProcedure As String = ""
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .CommandText = Labels.GetLabel("spAddReceiveType")
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Labels.GetLabel("code"), Me._code)
                    .AddWithValue(Labels.GetLabel("isOtherType"), 0)
                    ' An existing record sends its id with rrvIsActive fixed at 0, while a new one
                    ' sends id 0 and the current IsArchived value.
                    If Me._id <> 0 Then
                        .AddWithValue(Labels.GetLabel("id"), Me._id)
                        .AddWithValue(Labels.GetLabel("rrvIsActive"), 0)
                    Else
                        .AddWithValue(Labels.GetLabel("id"), 0)
                        .AddWithValue(Labels.GetLabel("rrvIsActive"), Me._isArchived)
                    End If
                    .AddWithValue(Labels.GetLabel("policyFactoryRoleID"), 0)
                    ' The description travels in the parameter named ONFIDOCheckID, the same
                    ' column Load reads it back from.
                    .AddWithValue(Labels.GetLabel("UNIID"), AppState.ClientModuleId)
                    .AddWithValue(Labels.GetLabel("ONFIDOCheckID"), Me._description)
                    .AddWithValue(Labels.GetLabel("lastEdit"), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    ' The start date is formatted from the current time, while endDate and ident
                    ' are sent as database nulls.
                    .AddWithValue(Labels.GetLabel("startDate"), DateFormatting.FormatDateRange(Now, Now))
                    .AddWithValue(Labels.GetLabel("endDate"), DBNull.Value)
                    .AddWithValue(Labels.GetLabel("ident"), DBNull.Value)

                    .AddWithValue(Labels.GetLabel("returnValue"), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Labels.GetLabel("msg"), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Any nonzero status is treated as failure, and the msg output text is appended to
                ' the error.
                If .Parameters(Labels.GetLabel("returnValue")).Value <> 0 Then
                    AppState.HandleError(_className & Labels.GetLabel("myReturnValue"), Labels.GetLabel("returnValuePrefix") & .Parameters(Labels.GetLabel("msg")).Value, Labels.GetLabel("errorParameter"))
                    Return False
                End If
            End With

            Return True
        Catch ex As SqlException
            AppState.HandleError(_className & Labels.GetLabel("errorSavingType"), ex.Message, strStoredProcedure)
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorSavingType"), ex.Message, "")
            Return False
        Finally
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Uses the same select label as ItemRecord.Load but also reads the ONFIDOCheckID column into
    ''' _description.
    ''' </summary>
    Public Function Load() As Boolean
        Dim strSelectQuery As String = ""
        Dim dt As SqlDataReader = Nothing
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                strSelectQuery = Labels.GetLabel("getReceiveTypeData")
                .CommandType = CommandType.Text
                .CommandText = strSelectQuery
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Labels.GetLabel("id"), Me._id)

                dt = .ExecuteReader
                ' Both fields keep their earlier values if the id matches no row.
                If dt.HasRows Then
                    dt.Read()
                    _code = dt(Labels.GetLabel("code")) & ""
                    ' Like the code, this value is concatenated with an empty string, so a
                    ' null column becomes an empty string.
                    _description = dt(Labels.GetLabel("ONFIDOCheckID")) & ""
                End If
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(_className & Labels.GetLabel("errorLoadingType"), ex.Message, strSelectQuery)
            Return False
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorLoadingType"), ex.Message, "")
            Return False
        Finally
            If (dt IsNot Nothing) Then
                dt.Close()
                dt = Nothing
            End If
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same check as ItemRecord.IsUnique, so a failure also yields False.
    ''' </summary>
    Public Function IsUnique() As Boolean
        Try
            Dim strWhere As String = Labels.GetLabel("checkCode")
            If Me._id <> 0 Then
                strWhere += Labels.GetLabel("excludeID")
            End If

            If Not DatabaseModule.RecordExists(strWhere, _code, _id) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorCheckingDataExist"), ex.Message, "")
            Return False
        End Try
    End Function

#Region " Generated Properties "

    Public Property DocumentId() As Int32
        Get
            Return _id
        End Get
        Set(ByVal Value As Int32)
            _id = Value
        End Set
    End Property
    Public Property DocumentName() As String
        Get
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property
    Public Property IsArchived() As Boolean
        Get
            Return _isArchived
        End Get
        Set(ByVal Value As Boolean)
            _isArchived = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored and loaded under the ONFIDOCheckID name.
    ''' </summary>
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Writes a change entry for the given id with change type 1. The return value follows
    ''' DeleteItem: the procedure's status passed through CBool, and True on an exception.
    ''' </summary>
    Public Function LogChange(ByVal intID As Integer) As Boolean
        Dim cmd As SqlCommand = Nothing
        Try
            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Labels.GetLabel("spLogReceiveType")
                With .Parameters
                    .Clear()
                    .AddWithValue(Labels.GetLabel("id"), intID)
                    .AddWithValue(Labels.GetLabel("changeType"), 1)
                    .AddWithValue(Labels.GetLabel("UNIID"), AppState.ClientModuleId)
                    ' The current time is formatted with AppState.ShortTimePattern as its format
                    ' string and appended after the separator.
                    .AddWithValue(Labels.GetLabel("lastEdit"), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Labels.GetLabel("dateTimeSeparator") & Format(DateTime.Now, AppState.ShortTimePattern))
                    .AddWithValue(Labels.GetLabel("endDate"), DateFormatting.FormatDateRange(Now, Now))
                    .AddWithValue(Labels.GetLabel("returnValue"), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Labels.GetLabel("msg"), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(Labels.GetLabel("returnValue")).Value <> 0 Then
                    AppState.HandleError(_className & Labels.GetLabel("myReturnValue"), Labels.GetLabel("returnValuePrefix") & .Parameters(Labels.GetLabel("msg")).Value, Labels.GetLabel("errorParameter"))
                End If
                Return CBool(.Parameters(Labels.GetLabel("returnValue")).Value)
            End With
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorLoggingChange"), ex.Message, "")
            Return True
        Finally
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves the grid's row order by running one update per row, each with a new command on the
    ''' shared connection.
    ''' </summary>
    Public Sub SaveGridRows(ByVal dgv As KryptonDataGridView)
        Dim cmd As SqlCommand = Nothing
        Try
            Dim strQuery As String
            For intRow As Integer = 0 To dgv.RowCount - 1
                ' The row's 1-based position goes into the query text itself, so the row at index
                ' 2 is written with position 3.
                strQuery = Labels.GetLabel("updateRowOrderStart") & CStr(intRow + 1) & Labels.GetLabel("updateRowOrderEnd")
                cmd = New SqlCommand
                With cmd
                    .CommandText = strQuery
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    ' The id is read from the second cell (index 1) of each row.
                    .Parameters.AddWithValue(Labels.GetLabel("id"), dgv.Rows(intRow).Cells(1).Value)
                    .ExecuteNonQuery()
                End With
            Next
        Catch ex As Exception
            AppState.HandleError(_className & Labels.GetLabel("errorSavingRows"), ex.Message, "")
        Finally
            If (cmd IsNot Nothing) Then
                cmd = Nothing
            End If
        End Try
    End Sub
End Class
