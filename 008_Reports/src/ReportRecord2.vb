' Holds the settings of one report item in private fields and runs that item's database work over
' the shared AppState.DbConnection. Most fields are reached through Get/Set method pairs, while
' some are public properties marked Browsable(False) so a property grid does not show them.
' SaveRecord, LoadLabels and LoadItemId build parameterised SqlCommands whose text and parameter
' names come from Resources2.StringTable. BindGrid instead joins _pageNumber and a caller-given
' filter into the query text and fills a grid. None of these methods opens the connection, and
' SqlCommand execution needs an open one, so callers must open AppState.DbConnection first; every
' failure goes to AppState.HandleError instead of being thrown.
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

Public Class ReportRecord2
    ''' <summary>
    ''' The enum is kept in the Byte field _kind, so its values must fit in 0 to 255; None is 0, the
    ''' value a new instance starts with.
    ''' </summary>
    Public Enum ItemKind As Byte
        None
    End Enum

    Private _moduleName As String
    Private _ownerId As Integer
    Private _name As String
    Private _description As String
    Private _category As String
    Private _pageNumber As Integer
    Private _title As String
    ''' <summary>
    ''' Backing field for GetKind and SetKind; because it is a raw Byte, any byte value, not only a
    ''' declared ItemKind member, can come back from GetKind.
    ''' </summary>
    Private _kind As Byte
    Private _icon As Image
    Private _isVisible As Boolean
    ''' <summary>
    ''' The Byte flags _isEnabled, _isLocked, _isHidden and _isSelected hold Booleans through CByte:
    ''' True is stored as 255 and False as 0, and CBool turns any nonzero byte back into True, so
    ''' SetIsLocked(True) followed by GetIsLocked returns True.
    ''' </summary>
    Private _isEnabled As Byte
    Private _isLocked As Byte
    Private _isHidden As Byte
    Private _location As Point
    Private _priority As Integer
    Private _format As String
    Private _rowIndex As Integer
    Private _hint As String
    Private _size As Size
    Private _borderWidth As Integer
    Private _alignment As Integer
    ''' <summary>
    ''' Filled by LoadLabels with one entry per row, keyed by an integer column; it stays Nothing
    ''' until LoadLabels or the Labels setter assigns it.
    ''' </summary>
    Private _labels As Dictionary(Of Integer, String)
    Private _weights As Dictionary(Of Integer, Double)
    Private _offset As Integer
    Private _createdAt As Date
    Private _isSelected As Byte
    Private _span As Integer
    Private _startIndex As Integer
    Private _endIndex As Integer
    Private _sortOrder As Integer
    Private _caption As String
    Private _itemId As Integer
    Private _picture As Image
    ''' <summary>
    ''' Holds the query text last used by LoadItemId.
    ''' </summary>
    Private _sqlText As String
    Private Const CategoryAppearance As String = "Appearance"
    Private Const CategoryBehavior As String = "Behavior"
    Private Const CategoryLocation As String = "Location"
    Private Const CategoryLayout As String = "Layout"
    Private Const CategoryArea As String = "Area"
    Public Function GetCaption() As String
        Return Me._caption
    End Function
    Public Sub SetCaption(ByVal value As String)
        Me._caption = value
    End Sub
    Public Function GetItemId() As Integer
        Return Me._itemId
    End Function
    Public Sub SetItemId(ByVal value As Integer)
        Me._itemId = value
    End Sub
    Public Function GetSortOrder() As Integer
        Return Me._sortOrder
    End Function
    Public Sub SetSortOrder(ByVal value As Integer)
        Me._sortOrder = value
    End Sub
    <Browsable(False)>
    Public Property OwnerId() As Integer
        Get
            Return Me._ownerId
        End Get
        Set(ByVal Value As Integer)
            Me._ownerId = Value
        End Set
    End Property
    Public Function GetName() As String
        Return Me._name
    End Function
    Public Sub SetName(ByVal value As String)
        Me._name = value
    End Sub
    Public Function GetDescription() As String
        Return Me._description
    End Function
    Public Sub SetDescription(ByVal value As String)
        Me._description = value
    End Sub
    Public Function GetCategory() As String
        Return Me._category
    End Function
    Public Sub SetCategory(ByVal value As String)
        Me._category = value
    End Sub
    <Browsable(False)>
    Public Property PageNumber() As Integer
        Get
            Return Me._pageNumber
        End Get
        Set(ByVal Value As Integer)
            Me._pageNumber = Value
        End Set
    End Property
    Public Function GetTitle() As String
        Return Me._title
    End Function
    Public Sub SetTitle(ByVal value As String)
        Me._title = value
    End Sub
    ''' <summary>
    ''' CType only reinterprets the byte; nothing checks that the value names a declared member.
    ''' </summary>
    Public Function GetKind() As ItemKind
        Return CType(Me._kind, ItemKind)
    End Function
    Public Sub SetKind(ByVal value As ItemKind)
        Me._kind = CByte(value)
    End Sub
    Public Function GetIcon() As Image
        Return Me._icon
    End Function
    Public Sub SetIcon(ByVal value As Image)
        Me._icon = value
    End Sub
    <Browsable(False)>
    Public Property IsVisible() As Boolean
        Get
            Return Me._isVisible
        End Get
        Set(ByVal Value As Boolean)
            Me._isVisible = Value
        End Set
    End Property
    <Browsable(False)>
    Public Property IsEnabled() As Boolean
        Get
            Return CBool(Me._isEnabled)
        End Get
        Set(ByVal Value As Boolean)
            Me._isEnabled = CByte(Value)
        End Set
    End Property
    Public Function GetIsLocked() As Boolean
        Return CBool(Me._isLocked)
    End Function
    Public Sub SetIsLocked(ByVal value As Boolean)
        Me._isLocked = CByte(value)
    End Sub
    Public Function GetIsHidden() As Boolean
        Return CBool(Me._isHidden)
    End Function
    Public Sub SetIsHidden(ByVal value As Boolean)
        Me._isHidden = CByte(value)
    End Sub
    Public Function GetLocation() As Point
        Return Me._location
    End Function
    Public Sub SetLocation(ByVal value As Point)
        Me._location = value
    End Sub
    <Browsable(False)>
    Public Property Priority() As Integer
        Get
            Return Me._priority
        End Get
        Set(ByVal Value As Integer)
            Me._priority = Value
        End Set
    End Property
    Public Function GetFormat() As String
        Return Me._format
    End Function
    Public Sub SetFormat(ByVal value As String)
        Me._format = value
    End Sub
    <Browsable(False)>
    Public Property RowIndex() As Integer
        Get
            Return Me._rowIndex
        End Get
        Set(ByVal Value As Integer)
            Me._rowIndex = Value
        End Set
    End Property
    Public Function GetHint() As String
        Return Me._hint
    End Function
    Public Sub SetHint(ByVal value As String)
        Me._hint = value
    End Sub
    Public Function GetSize() As Size
        Return Me._size
    End Function
    Public Sub SetSize(ByVal value As Size)
        Me._size = value
    End Sub
    Public Function GetBorderWidth() As Integer
        Return Me._borderWidth
    End Function
    Public Sub SetBorderWidth(ByVal value As Integer)
        Me._borderWidth = value
    End Sub
    ''' <summary>
    ''' The alignment is kept as its Integer value, so ContentAlignment.MiddleCenter is stored as 32
    ''' and comes back as MiddleCenter.
    ''' </summary>
    Public Function GetAlignment() As ContentAlignment
        Return CType(Me._alignment, ContentAlignment)
    End Function
    Public Sub SetAlignment(ByVal value As ContentAlignment)
        Me._alignment = CInt(value)
    End Sub
    <Browsable(False)>
    Public Property Offset() As Integer
        Get
            Return Me._offset
        End Get
        Set(ByVal Value As Integer)
            Me._offset = Value
        End Set
    End Property
    <Browsable(False)>
    Public Property Span() As Integer
        Get
            Return Me._span
        End Get
        Set(ByVal Value As Integer)
            Me._span = Value
        End Set
    End Property
    <Browsable(False)>
    Public Property CreatedAt() As Date
        Get
            Return Me._createdAt
        End Get
        Set(ByVal Value As Date)
            Me._createdAt = Value
        End Set
    End Property
    <Browsable(False)>
    Public Property IsSelected() As Boolean
        Get
            Return CBool(Me._isSelected)
        End Get
        Set(ByVal Value As Boolean)
            Me._isSelected = CByte(Value)
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the live dictionary, so a caller that changes it changes this record's
    ''' labels.
    ''' </summary>
    <Browsable(False)>
    Public Property Labels() As Dictionary(Of Integer, String)
        Get
            Return Me._labels
        End Get
        Set(ByVal Value As Dictionary(Of Integer, String))
            Me._labels = Value
        End Set
    End Property
    <Browsable(False)>
    Public Property Weights() As Dictionary(Of Integer, Double)
        Get
            Return Me._weights
        End Get
        Set(ByVal Value As Dictionary(Of Integer, Double))
            Me._weights = Value
        End Set
    End Property
    Public Function GetStartIndex() As Integer
        Return Me._startIndex
    End Function
    Public Sub SetStartIndex(ByVal value As Integer)
        Me._startIndex = value
    End Sub
    Public Function GetEndIndex() As Integer
        Return Me._endIndex
    End Function
    Public Sub SetEndIndex(ByVal value As Integer)
        Me._endIndex = value
    End Sub
    ''' <summary>
    ''' Writes recordValue for this item in two steps: first a separate statement through
    ''' DatabaseModule.ExecuteWithParameter, then one of two statements chosen by _ownerId. If the
    ''' first step throws, the second never runs. A failure in either step is sent to HandleError
    ''' and the method still returns normally, so the caller cannot tell from the call whether the
    ''' save happened.
    ''' </summary>
    Public Sub SaveRecord(ByVal recordValue As String, ByVal recordDate As DateTime)
        Dim command As SqlClient.SqlCommand = Nothing
        Dim sql As String = ""
        Try
            DatabaseModule.ExecuteWithParameter(Resources2.StringTable.GetString2(83184), recordValue)

            ' A positive _ownerId selects the first statement text, and zero or a negative value
            ' selects the second. The date parameter further down is added under the same test, so
            ' the first statement is sent three parameters and the second two; changing one test
            ' without the other changes which parameters each statement receives.
            If Me._ownerId > 0 Then
                sql = Resources2.StringTable.GetString2(83188)
            Else
                sql = Resources2.StringTable.GetString2(83192)
            End If

            command = New SqlClient.SqlCommand
            With command
                .CommandText = sql
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83196), recordValue)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83200), Me._pageNumber)
                If Me._ownerId > 0 Then
                    ' recordDate goes through CStr and then DateFormatting.FormatDate, so the
                    ' parameter carries text rather than a DateTime value.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(83204), DateFormatting.FormatDate(CStr(recordDate), False, True, True))
                End If
                .ExecuteNonQuery()
            End With
        Catch sqlEx As SqlClient.SqlException
            ' SqlException is caught before the general Exception, so database errors and other
            ' errors are reported under different message keys.
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83208), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83212), ex.Message, "")
        Finally
            ' Runs whether or not the statement succeeded; command is still Nothing when the
            ' failure came before it was created, for example inside ExecuteWithParameter.
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds _labels from the rows returned for _ownerId. It returns True only when every row
    ''' was read and added, and False after any error has been reported.
    ''' </summary>
    Public Function LoadLabels(ByVal reload As Boolean) As Boolean
        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Try

            sql = Resources2.StringTable.GetString2(83216)
            command = New SqlClient.SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83220), Me._ownerId)
                reader = .ExecuteReader
                ' The new dictionary replaces the old one only after ExecuteReader succeeds, so a
                ' query that fails to run leaves the previous labels in place.
                Me._labels = New Dictionary(Of Integer, String)
                While reader.Read()
                    ' Add throws on a repeated key, and CInt or CStr throw on a DBNull value;
                    ' either is caught by the general handler, which returns False and leaves
                    ' _labels holding only the rows read so far. For example, rows with keys 1, 2
                    ' and 2 leave keys 1 and 2 and return False.
                    Me._labels.Add(CInt(reader.Item(Resources2.StringTable.GetString2(83224))), CStr(reader.Item(Resources2.StringTable.GetString2(83228))))
                End While
                reader.Close()
            End With

            Return True
        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83232), sqlEx.Message, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83236), ex.Message, "")
            Return False
        Finally
            ' Closes the reader on the error paths; on success it was already closed inside the
            ' With block, and the IsClosed test skips a second Close.
            If reader IsNot Nothing Then
                If reader.IsClosed = False Then reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reloads grid with the rows for _pageNumber narrowed by filter, showing only the second and
    ''' third columns. filter is joined into the SQL text as given, so it must already be valid SQL
    ''' at the place the string table puts it.
    ''' </summary>
    Public Sub BindGrid(ByVal grid As KryptonDataGridView, ByVal filter As String)
        Dim sql As String = ""
        Dim adapter As SqlClient.SqlDataAdapter = Nothing
        Dim data As DataSet = Nothing
        Try

            sql = Resources2.StringTable.GetString2(83240) & Me._pageNumber & Resources2.StringTable.GetString2(83244) & filter & Resources2.StringTable.GetString2(83248)
            adapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            data = New DataSet
            With grid
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Fill runs the query; SqlDataAdapter opens the connection itself if it is closed
                ' and closes it again afterwards, and leaves it open if it was already open.
                adapter.Fill(data, Resources2.StringTable.GetString2(83252))
                .DataSource = data
                ' DataMember must name the table that Fill created two lines up; the two
                ' string-table lookups have to resolve to the same table name or the binding
                ' fails.
                .DataMember = Resources2.StringTable.GetString2(83256)
                Dim column As DataGridViewColumn
                For Each column In grid.Columns
                    column.Width = column.MinimumWidth
                    ' Every column is made read-only; indices 1 and 2 are shown and all others,
                    ' including index 0, are hidden. For a result with columns 0 to 4, only
                    ' columns 1 and 2 appear.
                    Select Case column.Index
                        Case 1
                            column.ReadOnly = True
                            column.Visible = True
                        Case 2
                            column.ReadOnly = True
                            column.Visible = True
                        Case Else
                            column.ReadOnly = True
                            column.Visible = False
                    End Select
                Next
            End With
        Catch ex As Exception
            ' Any failure, including SqlException, lands here, and the grid may then be left with
            ' no columns and no data source.
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83260), ex.Message, "")
        Finally
            ' Only the local references are dropped; the grid keeps the DataSet as its DataSource.
            adapter = Nothing
            data = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the item id for AppState.ReferenceDate and stores it in _itemId; failures go to
    ''' HandleError, and _itemId is left as it was.
    ''' </summary>
    Public Sub LoadItemId()
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Try

            Me._sqlText = Resources2.StringTable.GetString2(83264)
            command = New SqlClient.SqlCommand
            With command
                .CommandText = Me._sqlText
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The reference date is formatted the same way SaveRecord formats recordDate, as
                ' text passed through DateFormatting.FormatDate.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(83268), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                reader = .ExecuteReader
                ' Each row overwrites _itemId, so the last row returned wins, and with no rows
                ' _itemId keeps its earlier value. For example, rows with ids 7 then 9 leave 9.
                While reader.Read
                    Me._itemId = CInt(reader.Item(Resources2.StringTable.GetString2(83272)))
                End While
            End With

        Catch sqlEx As SqlClient.SqlException
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83276), sqlEx.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me._moduleName & Resources2.StringTable.GetString2(83280), ex.Message, "")
        Finally
            ' Unlike in LoadLabels, the reader is closed only here, on both the success and the
            ' error paths.
            If reader IsNot Nothing Then
                If reader.IsClosed = False Then
                    reader.Close()
                    reader = Nothing
                End If
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub
End Class
