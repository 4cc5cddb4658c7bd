' Holds one item row (id, name, note and active flag) and reads or writes it through stored
' procedures on the shared GlobalState command, connection and reader. Save sends the fields
' together with a record date. That date comes from the formatted current time passed through
' GlobalState.ApplyTimeOffset when AppSettings.IsReadOnly is True, and from Now otherwise. Load
' fills the fields from the first row for _itemId, Exists reports whether a lookup returned rows,
' and GenerateCode returns a procedure's text output. Every method clears the shared parameters in
' Finally, and Load and Exists also close the shared reader there, so the command and connection
' are left ready for the next caller.
Imports System.Data.SqlClient

Public Class ItemRecord


    Private _itemId As Integer
    Private _itemName As String
    Private _itemNote As String
    Private _isActive As Boolean

    Public Property ItemId() As Integer
        Get
            Return _itemId
        End Get
        Set(ByVal Value As Integer)
            _itemId = Value
        End Set
    End Property

    Public Property ItemName() As String
        Get
            Return _itemName
        End Get
        Set(ByVal Value As String)
            _itemName = Value
        End Set
    End Property

    Public Property ItemNote() As String
        Get
            Return _itemNote
        End Get
        Set(ByVal Value As String)
            _itemNote = Value
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return _isActive
        End Get
        Set(ByVal Value As Boolean)
            _isActive = Value
        End Set
    End Property

    Public Function GenerateCode(ByVal codeNumber As Integer) As String
        Try
            With GlobalState.DatabaseCommand
                .CommandType = CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = "sp_GetInfuOptionMST"
                With .Parameters
                    .Clear()
                    .AddWithValue("item_value", AppSettings.IsReadOnly)
                    Dim convertedDate As Date
                    ' Rebuilds the current moment from the configured date and time format strings
                    ' and parses it back, so only the parts those formats show survive.
                    convertedDate = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                    convertedDate = GlobalState.ApplyTimeOffset(convertedDate)
                    ' The value is the display date, a line break, and then the time formatted
                    ' with GlobalState.SecondaryConfig.
                    .AddWithValue("item_datetime", RegionalFormats.FormatDisplayDate(CStr(convertedDate), False) & vbCrLf & Format(convertedDate, GlobalState.SecondaryConfig))
                    .AddWithValue("dscrption", codeNumber)
                    .AddWithValue("item_table", RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                    .AddWithValue("error_number_output", 0).Direction = ParameterDirection.Output
                    ' Seeded with 0 like the error number; its returned value becomes the result
                    ' of the function.
                    .AddWithValue("error_message_output", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters("error_number_output").Value <> 0 Then
                    GlobalState.LogError(Err.Source, "2104005: " & .Parameters("error_message_output").Value, "")
                End If
                ' The output value is converted to String on return, and any exception above
                ' yields "" instead.
                Return .Parameters("error_message_output").Value
            End With
        Catch ex As Exception
            Return ""
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function


    Public Function Save() As Boolean
        Dim itm As String = ""
        Try
            With GlobalState.DatabaseCommand
                itm = "sp_SaveCSL_JobHours"
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = itm
                With .Parameters
                    .Clear()
                    ' Zero and negative ids are both sent as 0, so an id of -1 reaches the
                    ' procedure as 0.
                    If _itemId <= 0 Then
                        .AddWithValue("infuFromMST", 0)
                    Else
                        .AddWithValue("infuFromMST", _itemId)
                    End If
                    .AddWithValue("infuHour", _itemName)
                    .AddWithValue("infuToHours", _itemNote)
                    ' The Boolean flag is stored as the number 1 or 0.
                    .AddWithValue("infuIsUsed", IIf(_isActive = True, 1, 0))
                    .AddWithValue("mst_RecordUserID", GlobalState.StartDate)
                    If AppSettings.IsReadOnly = True Then
                        Dim convertedDate As Date
                        convertedDate = CDate(Format(Now, GlobalState.DateFormat) & " " & Format(Now, GlobalState.TimeFormat))
                        convertedDate = GlobalState.ApplyTimeOffset(convertedDate)
                        ' Only the day part is kept, so the time of the offset-adjusted moment is
                        ' dropped.
                        .AddWithValue("mst_RecordDate", convertedDate.Date)
                    Else
                        .AddWithValue("mst_RecordDate", Now.Date)
                    End If
                    ' The creator fields are sent as database NULL rather than as empty values.
                    .AddWithValue("Cre8orID", DBNull.Value)
                    .AddWithValue("cre8or_date", DBNull.Value)
                    .AddWithValue("error_number_output", 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' A non-zero error number is only logged and Save still returns True, so False
                ' comes only from an exception.
                If .Parameters("error_number_output").Value <> 0 Then
                    GlobalState.LogError(Err.Source, "2104002 error mst: " & .Parameters("error_number_output").Value, "")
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
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    Public Function Load() As Boolean
        Try
            With GlobalState.DatabaseCommand
                Dim itm As String = "sp_get_CSL_JobHours"
                .CommandType = CommandType.StoredProcedure
                .CommandText = itm
                .Connection = GlobalState.DatabaseConnection
                ' Parameters are not cleared first, so this depends on the previous user of the
                ' shared command having cleared them, as each Finally here does.
                .Parameters.AddWithValue("infuFromMST", _itemId)
                GlobalState.DatabaseReader = .ExecuteReader()
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    _itemName = GlobalState.DatabaseReader("infuHour")
                    _itemNote = GlobalState.DatabaseReader("infuToHours")
                    ' The column is converted implicitly to Boolean; a value that cannot convert
                    ' throws and is logged, and Load returns False.
                    _isActive = GlobalState.DatabaseReader("infuIsUsed")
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
            ' Closing the shared reader is required before the same connection can open another
            ' reader.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function
    Public Function Exists(ByVal value As String) As Boolean

        Try
            With GlobalState.DatabaseCommand
                Dim itm As String = "sp_GetInfuOptionByMST_REF"
                .Parameters.Clear()
                .CommandType = CommandType.StoredProcedure
                .CommandText = itm
                .Connection = GlobalState.DatabaseConnection
                With .Parameters
                    .AddWithValue("item_value", value)
                End With
                GlobalState.DatabaseReader = .ExecuteReader()
                ' The result depends only on whether any row came back; the row contents are never
                ' read.
                If GlobalState.DatabaseReader.HasRows Then
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            ' Failures report True, so a caller treats a lookup that could not run as a value that
            ' already exists.
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return True
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
            GlobalState.DatabaseReader.Close()
        End Try
    End Function
End Class
