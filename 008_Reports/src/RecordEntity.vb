' Holds one record's ordering, hierarchy, date, text and flag values and persists them through the
' shared AppState.DbConnection. Save picks one of two SQL texts depending on whether _id is zero,
' binds every field as a named parameter and executes it. Load queries by _id and copies the first
' returned row back into the fields. Both methods return True or False instead of throwing, and
' they report failures through AppState.HandleError with cs as the context prefix. Neither method
' opens the connection, so it must already be open when either one is called.
Imports System.Data.SqlClient

Public Class RecordEntity
    ''' <summary>
    ''' Prefix joined onto the context string that Save and Load pass to AppState.HandleError, so an
    ''' error report shows which class and step failed.
    ''' </summary>
    Private cs As String = Resources2.StringTable.GetString2(39396)
    ''' <summary>
    ''' Zero means the record has not been stored yet: Save then uses the statement without an id
    ''' parameter. Load uses this value as its lookup key, so it must be set before Load is called.
    ''' </summary>
    Private _id As Integer
    Private _sequence As Integer
    Private _level As Integer
    Private _status As Integer
    Private _startDate As Date
    Private _endDate As Date
    Private _title As String
    Private _description As String
    Private _notes As String
    Private _label As String
    Private _isActive As Boolean
    Private _isHidden As Boolean
    Private _isLocked As Boolean
    Private _isPublished As Boolean
    Private _isArchived As Boolean
    Private _isDefault As Boolean
    Private _isPinned As Boolean
    Private _isDeleted As Boolean
    Private _isFeatured As Boolean
    ''' <summary>
    ''' Zero stands for no parent. Save writes DBNull for it and Load turns DBNull back into 0, so a
    ''' missing parent always round-trips as 0.
    ''' </summary>
    Private _parentId As Integer

    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property Sequence() As Integer
        Get
            Return _sequence
        End Get
        Set(ByVal value As Integer)
            _sequence = value
        End Set
    End Property

    Public Property Level() As Integer
        Get
            Return _level
        End Get
        Set(ByVal value As Integer)
            _level = value
        End Set
    End Property

    Public Property Status() As Integer
        Get
            Return _status
        End Get
        Set(ByVal value As Integer)
            _status = value
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return _startDate
        End Get
        Set(ByVal value As Date)
            ' The value is formatted to text with AppState.dateFormat and parsed back with CDate,
            ' so any part of the date that the format omits is lost. For example, if the format
            ' holds only day, month and year, 14:30 on a given day is stored as midnight. Load
            ' sets _startDate directly and skips this step, and EndDate stores its value
            ' unchanged.
            _startDate = CDate(Format(value, AppState.dateFormat))
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return _endDate
        End Get
        Set(ByVal value As Date)
            _endDate = value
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

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return _label
        End Get
        Set(ByVal value As String)
            _label = value
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return _isActive
        End Get
        Set(ByVal value As Boolean)
            _isActive = value
        End Set
    End Property

    Public Property IsHidden() As Boolean
        Get
            Return _isHidden
        End Get
        Set(ByVal value As Boolean)
            _isHidden = value
        End Set
    End Property

    Public Property IsLocked() As Boolean
        Get
            Return _isLocked
        End Get
        Set(ByVal value As Boolean)
            _isLocked = value
        End Set
    End Property

    Public Property IsPublished() As Boolean
        Get
            Return _isPublished
        End Get
        Set(ByVal value As Boolean)
            _isPublished = value
        End Set
    End Property

    Public Property IsArchived() As Boolean
        Get
            Return _isArchived
        End Get
        Set(ByVal value As Boolean)
            _isArchived = value
        End Set
    End Property

    Public Property IsDefault() As Boolean
        Get
            Return _isDefault
        End Get
        Set(ByVal value As Boolean)
            _isDefault = value
        End Set
    End Property

    Public Property IsPinned() As Boolean
        Get
            Return _isPinned
        End Get
        Set(ByVal value As Boolean)
            _isPinned = value
        End Set
    End Property

    Public Property IsDeleted() As Boolean
        Get
            Return _isDeleted
        End Get
        Set(ByVal value As Boolean)
            _isDeleted = value
        End Set
    End Property

    Public Property IsFeatured() As Boolean
        Get
            Return _isFeatured
        End Get
        Set(ByVal value As Boolean)
            _isFeatured = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _notes
        End Get
        Set(ByVal value As String)
            _notes = value
        End Set
    End Property

    Public Property ParentId() As Integer
        Get
            Return _parentId
        End Get
        Set(ByVal value As Integer)
            _parentId = value
        End Set
    End Property

    Public Function Save() As Boolean
        Dim oCmd As SqlCommand
        Dim strSQL As String = ""
        Dim success As Boolean
        oCmd = Nothing
        Try
            If _id = 0 Then
                strSQL = Resources2.StringTable.GetString2(39400)
            Else
                strSQL = Resources2.StringTable.GetString2(39404)
            End If

            oCmd = New SqlCommand

            With oCmd
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' The command borrows the application-wide connection rather than owning one, so
                ' nothing here opens or closes it.
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(39408), _level)
                    .AddWithValue(Resources2.StringTable.GetString2(39412), _sequence)
                    ' A parent of 0 is sent as DBNull and any other value is sent as is; for
                    ' example, 7 binds 7.
                    .AddWithValue(Resources2.StringTable.GetString2(39416), IIf(_parentId = 0, DBNull.Value, _parentId))
                    .AddWithValue(Resources2.StringTable.GetString2(39420), _status)
                    .AddWithValue(Resources2.StringTable.GetString2(39424), _startDate)
                    .AddWithValue(Resources2.StringTable.GetString2(39428), _endDate)
                    .AddWithValue(Resources2.StringTable.GetString2(39432), IIf(_title Is Nothing, "", _title))
                    .AddWithValue(Resources2.StringTable.GetString2(39436), IIf(_description Is Nothing, "", _description))
                    .AddWithValue(Resources2.StringTable.GetString2(39440), IIf(_label Is Nothing, "", _label))
                    .AddWithValue(Resources2.StringTable.GetString2(39444), _isActive)
                    .AddWithValue(Resources2.StringTable.GetString2(39448), _isArchived)
                    .AddWithValue(Resources2.StringTable.GetString2(39452), _isDefault)
                    .AddWithValue(Resources2.StringTable.GetString2(39456), _isHidden)
                    .AddWithValue(Resources2.StringTable.GetString2(39460), _isLocked)
                    .AddWithValue(Resources2.StringTable.GetString2(39464), _isPublished)
                    .AddWithValue(Resources2.StringTable.GetString2(39468), _isPinned)
                    .AddWithValue(Resources2.StringTable.GetString2(39472), _isDeleted)
                    .AddWithValue(Resources2.StringTable.GetString2(39476), IIf(_notes Is Nothing, "", _notes))
                    .AddWithValue(Resources2.StringTable.GetString2(39480), _isFeatured)
                    ' The id parameter is only needed by the statement chosen for an existing
                    ' record, so it is added only when _id is non-zero.
                    If _id <> 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(39484), _id)
                    End If

                End With
                ' The affected-row count is ignored, so an update that matches no row still
                ' reaches success = True.
                .ExecuteNonQuery()
            End With
            ' Reached only when ExecuteNonQuery returned without throwing.
            success = True
        Catch ex As SqlException
            AppState.HandleError(cs & Resources2.StringTable.GetString2(39488), ex.Message, strSQL)
            success = False
        Catch ex As Exception
            AppState.HandleError(cs & Resources2.StringTable.GetString2(39492), ex.Message, "")
            success = False
        Finally
            ' Only the local reference is dropped here; the shared connection stays as it was.
            If Not oCmd Is Nothing Then
                oCmd = Nothing
            End If
        End Try
        Return success
    End Function

    Public Function Load() As Boolean
        Dim oCmd As SqlCommand
        Dim oReader As SqlDataReader
        Dim strSQL As String = ""
        Dim success As Boolean
        oReader = Nothing
        oCmd = Nothing

        Try
            oCmd = New SqlCommand
            With oCmd
                strSQL = Resources2.StringTable.GetString2(39496)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The same _id value keys the lookup, whatever Save last did with it.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(39500), _id)

                oReader = .ExecuteReader
                ' Only the first row is read. If the query returns no rows, every field keeps its
                ' previous value and Load still returns True.
                If oReader.HasRows Then
                    oReader.Read()
                    ' Columns are assigned through late-bound conversion from Object, so a value
                    ' that cannot convert to the field's type throws. That exception is caught by
                    ' the general handler and Load returns False. Fields already assigned before
                    ' the failure keep their new values.
                    _level = oReader(Resources2.StringTable.GetString2(39504))
                    _sequence = oReader(Resources2.StringTable.GetString2(39508))
                    ' The inverse of the DBNull mapping in Save, so a stored null parent comes
                    ' back as 0.
                    _parentId = IIf(IsDBNull(oReader(Resources2.StringTable.GetString2(39512))), 0, oReader(Resources2.StringTable.GetString2(39512)))
                    _status = oReader(Resources2.StringTable.GetString2(39516))
                    _startDate = oReader(Resources2.StringTable.GetString2(39520))
                    _endDate = oReader(Resources2.StringTable.GetString2(39524))
                    ' The text columns are read without a DBNull check. This matches Save, which
                    ' always writes strings rather than null for them, but a null written by other
                    ' code would make the conversion throw here.
                    _title = oReader(Resources2.StringTable.GetString2(39528))
                    _description = oReader(Resources2.StringTable.GetString2(39532))
                    _notes = oReader(Resources2.StringTable.GetString2(39536))
                    _label = oReader(Resources2.StringTable.GetString2(39540))
                    _isActive = IIf(oReader(Resources2.StringTable.GetString2(39544)) = 1, True, False)
                    _isArchived = IIf(oReader(Resources2.StringTable.GetString2(39548)) = 1, True, False)
                    _isHidden = IIf(oReader(Resources2.StringTable.GetString2(39552)) = 1, True, False)
                    _isLocked = IIf(oReader(Resources2.StringTable.GetString2(39556)) = 1, True, False)
                    _isPublished = IIf(oReader(Resources2.StringTable.GetString2(39560)) = 1, True, False)
                    _isDefault = IIf(oReader(Resources2.StringTable.GetString2(39564)) = 1, True, False)
                    _isPinned = IIf(oReader(Resources2.StringTable.GetString2(39568)) = 1, True, False)
                    _isDeleted = IIf(oReader(Resources2.StringTable.GetString2(39572)) = 1, True, False)
                    _isFeatured = IIf(oReader(Resources2.StringTable.GetString2(39576)) = 1, True, False)

                End If

            End With
            ' Success here means the query ran, not that a matching row was found.
            success = True
        Catch ex As SqlException
            ' Same reporting pattern as Save: the SQL text is included only for SqlException.
            AppState.HandleError(cs & Resources2.StringTable.GetString2(39580), ex.Message, strSQL)
            success = False
        Catch ex As Exception
            AppState.HandleError(cs & Resources2.StringTable.GetString2(39584), ex.Message, "")
            success = False
        Finally

            ' The reader is closed in Finally so it is released even when a column mapping throws.
            ' An open reader would block the next command on the shared connection.
            If Not oReader Is Nothing Then
                oReader.Close()
                oReader = Nothing
            End If
            If Not oCmd Is Nothing Then
                oCmd = Nothing
            End If

        End Try
        ' False means an error was already reported through AppState.HandleError; callers get no
        ' exception.
        Return success
    End Function

End Class
