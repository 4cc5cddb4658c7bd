' Holds one report record's fields in memory and moves them to and from the database through
' AppState.DbConnection and the DatabaseModule helpers. Callers first set key fields such as the
' owner id, parent id, group id, list id and code through the Set methods. They then call a Load
' method, which fills the other fields from the first matching row, or a Save method, which writes
' the fields back, with the key's value choosing between two command texts. All SQL text and
' parameter names are drawn from Resources2.StringTable by number. PopulateGrid loads three
' DataTables and lays them out as headed sections in a Krypton grid, while the Notify and Submit
' methods pass string parameters to DatabaseModule; each method catches exceptions from its body
' and reports them to AppState.HandleError.
Option Explicit On
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' Loads, saves and displays report records.
''' </summary>
''' <remarks></remarks>
Public Class RecordManager
#Region "FIELDS/PROPERTIES"

    'VARIABLES - members
    Dim _id As Integer
    ''' <summary>
    ''' Lookup key for LoadHeader and LoadDetail. In SaveHeader and SaveDetail a value of zero or
    ''' less selects the first command text, and any non-zero value is also bound as a parameter.
    ''' </summary>
    Dim _ownerId As Integer
    Dim _priority As Integer
    Dim _groupId As Integer
    Dim _title As String
    Dim _description As String
    Dim _notes As String
    Dim _version As Integer
    Dim _kind As String
    Dim _code As String
    ''' <summary>
    ''' Stored as a Byte, so the CByte conversions in LoadHeader and LoadDetail raise an overflow
    ''' for a database value outside 0 to 255. The Catch turns that into a False result.
    ''' </summary>
    Dim _status As Byte
    ''' <summary>
    ''' Result tables of the three section queries. PopulateGrid replaces all three on every call,
    ''' and no other method here reads them.
    ''' </summary>
    Dim _ds001 As DataTable
    Dim _ds002 As DataTable
    Dim _ds003 As DataTable
    ' Browser Table Column fields' index in the DataGridView
    Const NBC_ID As Integer = 0
    ''' <summary>
    ''' These eight indexes must match the order of the Columns.Add calls in PopulateGrid, because
    ''' every cell and column there is addressed by position. Inserting a column without renumbering
    ''' would shift every cell write.
    ''' </summary>
    Const NBC_PARENT_ID As Integer = 1
    Const NBC_ITEM_PARENT_ID As Integer = 2
    Const NBC_NOTICENO As Integer = 3
    Const NBC_ROW_HEADER As Integer = 4
    Const NBC_FILE_HEADER As Integer = 5
    Const NBC_MORE_INFO As Integer = 6
    Const NBC_SELECT As Integer = 7

    ''' <summary>
    ''' Filled by LoadDescriptor and written by SaveDescriptor. The three names are read through
    ''' string concatenation, so a NULL becomes an empty string. The email is read with CStr, so a
    ''' NULL email throws.
    ''' </summary>
    Dim _firstName As String
    Dim _lastName As String
    Dim _middleName As String
    Dim _email As String
    Dim _activeFlag As Integer
    Dim _parentId As Integer
    ''' <summary>
    ''' _listId drives ProcessChildren, which does nothing unless it is positive; SaveDescriptor
    ''' also binds it as a parameter.
    ''' </summary>
    Dim _listId As Integer
    ''' <summary>
    ''' _position, _weight and _label are filled by LoadExtras and written by SaveExtras. SaveExtras
    ''' also writes _priority, which belongs to the header fields.
    ''' </summary>
    Dim _position As Integer
    Dim _weight As Integer
    Dim _label As String

#Region "PROPERTIES"
    'PUBLIC PROPERTIES 
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The Get and Set pairs read and write the fields directly with no checks. Any Load method
    ''' overwrites the fields it reads, so values set beforehand survive only when the load finds no
    ''' row or does not touch that field.
    ''' </summary>
    Public Function GetFirstName() As String
        Return _firstName
    End Function

    Public Sub SetFirstName(ByVal value As String)
        _firstName = value
    End Sub

    Public Function GetLastName() As String
        Return _lastName
    End Function

    Public Sub SetLastName(ByVal value As String)
        _lastName = value
    End Sub

    Public Function GetMiddleName() As String
        Return _middleName
    End Function

    Public Sub SetMiddleName(ByVal value As String)
        _middleName = value
    End Sub

    Public Function GetEmail() As String
        Return _email
    End Function

    Public Sub SetEmail(ByVal value As String)
        _email = value
    End Sub

    Public Function GetActiveFlag() As Integer
        Return _activeFlag
    End Function

    Public Sub SetActiveFlag(ByVal value As Integer)
        _activeFlag = value
    End Sub

    Public Function GetParentId() As Integer
        Return _parentId
    End Function

    Public Sub SetParentId(ByVal value As Integer)
        _parentId = value
    End Sub

    Public Function GetListId() As Integer
        Return _listId
    End Function

    Public Sub SetListId(ByVal value As Integer)
        _listId = value
    End Sub

    Public Function GetGroupId() As Integer
        Return _groupId
    End Function

    Public Sub SetGroupId(ByVal value As Integer)
        _groupId = value
    End Sub

    Public Function GetPosition() As Integer
        Return _position
    End Function

    Public Sub SetPosition(ByVal value As Integer)
        _position = value
    End Sub

    Public Function GetLabel() As String
        Return _label
    End Function

    Public Sub SetLabel(ByVal value As String)
        _label = value
    End Sub

    Public Function GetWeight() As Integer
        Return _weight
    End Function

    Public Sub SetWeight(ByVal value As Integer)
        _weight = value
    End Sub

    Public Function GetOwnerId() As Integer
        Return _ownerId
    End Function

    Public Sub SetOwnerId(ByVal value As Integer)
        _ownerId = value
    End Sub

    Public Function GetId() As Integer
        Return _id
    End Function

    Public Sub SetId(ByVal value As Integer)
        _id = value
    End Sub

    Public Function GetVersion() As Integer
        Return _version
    End Function

    Public Sub SetVersion(ByVal value As Integer)
        _version = value
    End Sub

    Public Function GetKind() As String
        Return _kind
    End Function

    Public Sub SetKind(ByVal value As String)
        _kind = value
    End Sub

    Public Function GetTitle() As String
        Return _title
    End Function

    Public Sub SetTitle(ByVal value As String)
        _title = value
    End Sub

    Public Function GetDescription() As String
        Return _description
    End Function

    Public Sub SetDescription(ByVal value As String)
        _description = value
    End Sub

    Public Function GetNotes() As String
        Return _notes
    End Function

    Public Sub SetNotes(ByVal value As String)
        _notes = value
    End Sub

    Public Function GetCode() As String
        Return _code
    End Function

    ''' <summary>
    ''' The code is bound or embedded by most data methods here, so it has to be set before any
    ''' Load, Save, PopulateGrid or NotifyCount call.
    ''' </summary>
    Public Sub SetCode(ByVal value As String)
        _code = value
    End Sub

    Public Function GetPriority() As Integer
        Return _priority
    End Function

    Public Sub SetPriority(ByVal value As Integer)
        _priority = value
    End Sub

    Public Function GetStatus() As Byte
        Return _status
    End Function

    Public Sub SetStatus(ByVal value As Byte)
        _status = value
    End Sub
#End Region

#End Region

#Region "Data related methods"

    ''' <summary>
    ''' Looks up the record by owner id and code and copies the first returned row into the header
    ''' fields. With no matching row it changes nothing and still returns True, so True means the
    ''' query ran, not that a record was found.
    ''' </summary>
    Public Function LoadHeader() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        sqlReader = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(6940)
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Owner id and code are the two lookup values, so both must be set before calling.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6944), _ownerId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(6948), _code)
                sqlReader = .ExecuteReader()
                ' Only the first row is read; any further rows are ignored.
                If sqlReader.HasRows Then
                    sqlReader.Read()
                    ' A NULL in any of these columns makes its CInt, CStr or CByte conversion
                    ' throw, and the second Catch reports it. Fields assigned before the failing
                    ' column keep their new values.
                    _id = CInt(sqlReader(Resources2.StringTable.GetString2(6952)))
                    _version = CInt(sqlReader(Resources2.StringTable.GetString2(6956)))
                    _kind = CStr(sqlReader(Resources2.StringTable.GetString2(6960)))
                    _title = CStr(sqlReader(Resources2.StringTable.GetString2(6964)))
                    _description = CStr(sqlReader(Resources2.StringTable.GetString2(6968)))
                    _notes = CStr(sqlReader(Resources2.StringTable.GetString2(6972)))
                    _status = CByte(sqlReader(Resources2.StringTable.GetString2(6976)))
                    _priority = CInt(sqlReader(Resources2.StringTable.GetString2(6980)))
                End If
                sqlReader.Close()
            End With
            Return True
        Catch Excs As SqlException
            ' SQL errors are reported with the statement text, other errors without it. Both paths
            ' return False.
            AppState.HandleError(Resources2.StringTable.GetString2(6984) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(6988) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            ' Repeats the close for the case where an exception skipped the close above, so the
            ' shared connection is not left holding an open reader.
            If Not IsNothing(sqlReader) Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the header fields with one of two command texts chosen by the owner id. Returns True
    ''' once ExecuteNonQuery completes without an exception; the number of affected rows is not
    ''' checked, so a command that matches nothing still returns True.
    ''' </summary>
    Public Function SaveHeader() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        Try
            ' Worked cases: owner id 0 takes the first text and binds no owner parameter, and
            ' owner id 7 takes the second text and binds 7. Owner id -1 takes the first text and
            ' still binds the owner parameter, because the later check tests for non-zero.
            If _ownerId <= 0 Then
                sSQL_Str = Resources2.StringTable.GetString2(6992)
            Else
                sSQL_Str = Resources2.StringTable.GetString2(6996)
            End If
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    If _ownerId <= 0 Then
                        ' One extra parameter whose name and value both come from the string table
                        ' and differ between the branches, so it follows the same choice as the
                        ' command text.
                        .AddWithValue(Resources2.StringTable.GetString2(7000), Resources2.StringTable.GetString2(7004))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(7008), Resources2.StringTable.GetString2(7012))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(7016), _id)
                    .AddWithValue(Resources2.StringTable.GetString2(7020), _version)
                    .AddWithValue(Resources2.StringTable.GetString2(7024), _kind)
                    .AddWithValue(Resources2.StringTable.GetString2(7028), _title)
                    .AddWithValue(Resources2.StringTable.GetString2(7032), _description)
                    .AddWithValue(Resources2.StringTable.GetString2(7036), _notes)
                    .AddWithValue(Resources2.StringTable.GetString2(7040), _status)
                    .AddWithValue(Resources2.StringTable.GetString2(7044), _priority)
                    .AddWithValue(Resources2.StringTable.GetString2(7048), _code)
                    If _ownerId <> 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7052), _ownerId)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7056) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7060) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one parameterised statement with sValue as its only parameter through DatabaseModule.
    ''' It returns nothing, and any failure is reported with the statement text and then swallowed,
    ''' so callers cannot detect it.
    ''' </summary>
    Public Sub NotifyHeaderChange(ByVal sValue As String)
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7064)
            dParams = New Dictionary(Of String, String)
            With dParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(7068), sValue)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7072) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            dParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Populates the browser grid with the three item sections
    ''' </summary>
    ''' <param name="grid_browser"></param>
    ''' <remarks></remarks>
    Public Sub PopulateGrid(ByRef grid_browser As KryptonDataGridView)

        'DECLARATIONS
        Dim sSQL_Str As String = ""
        ' Index of the grid row being written. Each Rows.Add appends at the end, and iRow is
        ' stepped to follow that row across all three sections.
        Dim iRow As Integer = 0
        Dim sda_dataAdapter As SqlDataAdapter = Nothing

        Try
            _ds001 = New DataTable
            ' The code, with each single quote doubled for a quoted SQL literal, and the parent id
            ' are concatenated into the text. The same two values are also attached as parameters,
            ' and the other two sections follow this same pattern.
            sSQL_Str = Resources2.StringTable.GetString2(7076) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7080) & CStr(_parentId) & Resources2.StringTable.GetString2(7084)
            sda_dataAdapter = New SqlDataAdapter()
            sda_dataAdapter.SelectCommand = New SqlCommand(sSQL_Str, AppState.DbConnection)
            With sda_dataAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7088), _code)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7092), _parentId)
            End With
            ' Fill opens and closes the connection itself only when it is closed; an already open
            ' AppState.DbConnection stays open.
            sda_dataAdapter.Fill(_ds001)

            _ds002 = New DataTable
            sSQL_Str = Resources2.StringTable.GetString2(7096) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7100) & CStr(_parentId) & Resources2.StringTable.GetString2(7104)
            sda_dataAdapter = New SqlDataAdapter()
            sda_dataAdapter.SelectCommand = New SqlCommand(sSQL_Str, AppState.DbConnection)
            With sda_dataAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7108), _code)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7112), _parentId)
            End With
            sda_dataAdapter.Fill(_ds002)

            _ds003 = New DataTable
            sSQL_Str = Resources2.StringTable.GetString2(7116) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7120) & CStr(_parentId) & Resources2.StringTable.GetString2(7124)
            sda_dataAdapter = New SqlDataAdapter()
            sda_dataAdapter.SelectCommand = New SqlCommand(sSQL_Str, AppState.DbConnection)
            With sda_dataAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7128), _code)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7132), _parentId)
            End With
            sda_dataAdapter.Fill(_ds003)

            With grid_browser

                ' Clearing columns and rows first makes each call rebuild the grid from scratch,
                ' so repeated calls do not stack sections.
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                ' Eight columns in this order. Their positions are the NBC_ constants, so this
                ' order and the constants must change together.
                .Columns.Add(Resources2.StringTable.GetString2(7136), Resources2.StringTable.GetString2(7140))
                .Columns.Add(Resources2.StringTable.GetString2(7144), Resources2.StringTable.GetString2(7148))
                .Columns.Add(Resources2.StringTable.GetString2(7152), Resources2.StringTable.GetString2(7156))
                .Columns.Add(Resources2.StringTable.GetString2(7160), Resources2.StringTable.GetString2(7164))
                .Columns.Add(Resources2.StringTable.GetString2(7168), Resources2.StringTable.GetString2(7172))
                .Columns.Add(Resources2.StringTable.GetString2(7176), Resources2.StringTable.GetString2(7180))
                .Columns.Add(Resources2.StringTable.GetString2(7184), Resources2.StringTable.GetString2(7188))
                .Columns.Add(Resources2.StringTable.GetString2(7192), Resources2.StringTable.GetString2(7196))

                ' Sorting is turned off on the visible columns because a sort would mix section
                ' header rows with the item rows built below.
                .Columns(NBC_NOTICENO).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(NBC_NOTICENO).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(NBC_MORE_INFO).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(NBC_SELECT).SortMode = DataGridViewColumnSortMode.NotSortable

                ' Browser grid arrangement
                For Each ite_column As DataGridViewColumn In grid_browser.Columns
                    ' Hides the five key and spare columns and makes them read-only. NBC_NOTICENO
                    ' stays editable at column level, and NBC_MORE_INFO and NBC_SELECT fall to
                    ' Case Else, where they stay visible but read-only at column level.
                    Select Case ite_column.Index
                        Case NBC_ROW_HEADER
                            ite_column.ReadOnly = True
                            ite_column.Visible = False
                        Case NBC_ID
                            ite_column.ReadOnly = True
                            ite_column.Visible = False
                        Case NBC_PARENT_ID
                            ite_column.ReadOnly = True
                            ite_column.Visible = False
                        Case NBC_ITEM_PARENT_ID
                            ite_column.ReadOnly = True
                            ite_column.Visible = False
                        Case NBC_NOTICENO
                            ite_column.ReadOnly = False
                        Case NBC_FILE_HEADER
                            ite_column.ReadOnly = True
                            ite_column.Visible = False
                        Case Else
                            ite_column.ReadOnly = True
                    End Select
                Next

                iRow = 0

                ' First section
                If _ds001.Rows.Count > 0 Then
                    ' Header row of the first section: a bold, read-only label that carries no key
                    ' value in any hidden column.
                    .Rows.Add()
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Font = New Font(grid_browser.Font, FontStyle.Bold)
                    .Rows(iRow).Cells(NBC_NOTICENO).Value = Resources2.StringTable.GetString2(7200)
                    .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_SELECT).ReadOnly = True

                    ' Adds one item row per DataTable row with its key in NBC_ID. The other two
                    ' sections store their keys in NBC_PARENT_ID and NBC_ITEM_PARENT_ID instead,
                    ' so the filled hidden column tells the sections apart.
                    For m As Integer = 0 To _ds001.Rows.Count - 1

                        ' Browser Grid Row preparation
                        .Rows.Add()
                        iRow += 1
                        .Rows(iRow).Cells(NBC_ID).Value = _ds001.Rows(m).Item(Resources2.StringTable.GetString2(7204))

                        ' Five leading spaces indent item labels under their bold section header.
                        .Rows(iRow).Cells(NBC_NOTICENO).Value = Space(5) & _ds001.Rows(m).Item(Resources2.StringTable.GetString2(7208))
                        .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True

                        ' A new link cell replaces the default text cell in each item row, so only
                        ' item rows show links; header rows keep plain read-only cells.
                        Dim Cell0 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_MORE_INFO) = Cell0
                        .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = False
                        .Rows(iRow).Cells(NBC_MORE_INFO).Value = Resources2.StringTable.GetString2(7212)
                        .Rows(iRow).Cells(NBC_MORE_INFO).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                        Dim Cell7 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_SELECT) = Cell7
                        .Rows(iRow).Cells(NBC_SELECT).ReadOnly = False
                        .Rows(iRow).Cells(NBC_SELECT).Value = Resources2.StringTable.GetString2(7216)
                        .Rows(iRow).Cells(NBC_SELECT).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next
                End If

                ' Second section
                If _ds002.Rows.Count > 0 Then
                    .Rows.Add()
                    ' iRow is advanced only when rows already exist. Example: a first section with
                    ' 2 items fills rows 0 to 2 and leaves iRow at 2, so this header goes to row
                    ' 3. With an empty first section iRow is still 0, and the header takes row 0,
                    ' the row just added.
                    If iRow > 0 Then iRow += 1
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Font = New Font(grid_browser.Font, FontStyle.Bold)

                    .Rows(iRow).Cells(NBC_NOTICENO).Value = Resources2.StringTable.GetString2(7220)
                    .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_SELECT).ReadOnly = True
                    For m As Integer = 0 To _ds002.Rows.Count - 1
                        ' Browser Grid Row preparation
                        .Rows.Add()
                        iRow += 1
                        ' Second-section keys go into NBC_PARENT_ID, which leaves NBC_ID empty for
                        ' these rows.
                        .Rows(iRow).Cells(NBC_PARENT_ID).Value = _ds002.Rows(m).Item(Resources2.StringTable.GetString2(7224))
                        .Rows(iRow).Cells(NBC_NOTICENO).Value = Space(5) & _ds002.Rows(m).Item(Resources2.StringTable.GetString2(7228))
                        .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True

                        Dim Cell0 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_MORE_INFO) = Cell0
                        .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = False
                        .Rows(iRow).Cells(NBC_MORE_INFO).Value = Resources2.StringTable.GetString2(7232)
                        .Rows(iRow).Cells(NBC_MORE_INFO).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                        Dim Cell7 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_SELECT) = Cell7
                        .Rows(iRow).Cells(NBC_SELECT).ReadOnly = False
                        .Rows(iRow).Cells(NBC_SELECT).Value = Resources2.StringTable.GetString2(7236)
                        .Rows(iRow).Cells(NBC_SELECT).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next
                End If

                ' Third section
                If _ds003.Rows.Count > 0 Then
                    .Rows.Add()
                    ' Same rule as in the second section: iRow is 0 here only when neither earlier
                    ' section added any rows.
                    If iRow > 0 Then iRow += 1
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iRow).Cells(NBC_NOTICENO).Style.Font = New Font(grid_browser.Font, FontStyle.Bold)

                    .Rows(iRow).Cells(NBC_NOTICENO).Value = Resources2.StringTable.GetString2(7240)
                    .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = True
                    .Rows(iRow).Cells(NBC_SELECT).ReadOnly = True
                    For m As Integer = 0 To _ds003.Rows.Count - 1
                        ' Browser Grid Row preparation
                        .Rows.Add()
                        iRow += 1

                        ' Third-section keys go into NBC_ITEM_PARENT_ID.
                        .Rows(iRow).Cells(NBC_ITEM_PARENT_ID).Value = _ds003.Rows(m).Item(Resources2.StringTable.GetString2(7244))

                        .Rows(iRow).Cells(NBC_NOTICENO).Value = Space(5) & _ds003.Rows(m).Item(Resources2.StringTable.GetString2(7248))
                        .Rows(iRow).Cells(NBC_NOTICENO).ReadOnly = True

                        Dim Cell0 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_MORE_INFO) = Cell0
                        .Rows(iRow).Cells(NBC_MORE_INFO).ReadOnly = False
                        .Rows(iRow).Cells(NBC_MORE_INFO).Value = Resources2.StringTable.GetString2(7252)
                        .Rows(iRow).Cells(NBC_MORE_INFO).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                        Dim Cell7 As New KryptonDataGridViewLinkCell
                        .Rows(iRow).Cells(NBC_SELECT) = Cell7
                        .Rows(iRow).Cells(NBC_SELECT).ReadOnly = False
                        .Rows(iRow).Cells(NBC_SELECT).Value = Resources2.StringTable.GetString2(7256)
                        .Rows(iRow).Cells(NBC_SELECT).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next
                End If

                ' The two link columns get fixed widths. NBC_NOTICENO takes whatever
                ' SalesHelpers.CalculateGridRemainingWidth returns, and that width is computed
                ' only after every row exists.
                .Columns(NBC_MORE_INFO).Width = 40
                .Columns(NBC_SELECT).Width = 60
                .Columns(NBC_NOTICENO).Width = SalesHelpers.CalculateGridRemainingWidth(grid_browser, NBC_NOTICENO, 6)

            End With

        Catch Excw As Exception
            ' Any failure, including a query error, is reported with the last SQL text built. Rows
            ' added before the failure stay in the grid, so a partly filled grid can remain.
            AppState.HandleError(Resources2.StringTable.GetString2(7260) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            sda_dataAdapter.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Runs one statement with the id, converted to text, and sValue as string parameters, and
    ''' returns whatever DatabaseModule.ExecuteNonQueryWithParameters reports. Any exception is
    ''' reported and turned into False, so False covers both a False result from the helper and a
    ''' thrown error.
    ''' </summary>
    Public Function SubmitReport(ByVal iId As Integer, ByVal sValue As String) As Boolean
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = New Dictionary(Of String, String)
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7264)
            dParams.Add(Resources2.StringTable.GetString2(7268), CStr(iId))
            dParams.Add(Resources2.StringTable.GetString2(7272), sValue)
            Return DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7276) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7280) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            dParams = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as NotifyHeaderChange with its own statement: one string parameter, no result,
    ''' and errors reported but not raised.
    ''' </summary>
    Public Sub NotifyServer(ByVal sValue As String)
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7284)
            dParams = New Dictionary(Of String, String)
            With dParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(7288), sValue)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7292) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            dParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as SubmitReport with its own statement: id and value are passed as strings,
    ''' and errors become False after they are reported.
    ''' </summary>
    Public Function SubmitRecordStatus(ByVal iId As Integer, ByVal sValue As String) As Boolean
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = New Dictionary(Of String, String)
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7296)
            dParams.Add(Resources2.StringTable.GetString2(7300), CStr(iId))
            dParams.Add(Resources2.StringTable.GetString2(7304), sValue)
            Return DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7308) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7312) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            dParams = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the same fields by the same owner id and code as LoadHeader, but uses its own
    ''' statement and column names from the string table. The same rules apply: only the first row
    ''' is used, and no row leaves the fields unchanged while still returning True.
    ''' </summary>
    Public Function LoadDetail() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        sqlReader = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7316)
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7320), _ownerId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7324), _code)
                sqlReader = .ExecuteReader()
                If sqlReader.HasRows Then
                    sqlReader.Read()
                    _id = CInt(sqlReader(Resources2.StringTable.GetString2(7328)))
                    _version = CInt(sqlReader(Resources2.StringTable.GetString2(7332)))
                    _kind = CStr(sqlReader(Resources2.StringTable.GetString2(7336)))
                    _title = CStr(sqlReader(Resources2.StringTable.GetString2(7340)))
                    _description = CStr(sqlReader(Resources2.StringTable.GetString2(7344)))
                    _notes = CStr(sqlReader(Resources2.StringTable.GetString2(7348)))
                    _status = CByte(sqlReader(Resources2.StringTable.GetString2(7352)))
                    _priority = CInt(sqlReader(Resources2.StringTable.GetString2(7356)))
                End If
                sqlReader.Close()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7360) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7364) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlReader) Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the same fields as SaveHeader with its own pair of statements and the same owner-id
    ''' rules. Zero or less picks the first text, any non-zero owner id is bound as an extra
    ''' parameter, and affected rows are not checked.
    ''' </summary>
    Public Function SaveDetail() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        Try
            If _ownerId <= 0 Then
                sSQL_Str = Resources2.StringTable.GetString2(7368)
            Else
                sSQL_Str = Resources2.StringTable.GetString2(7372)
            End If
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    If _ownerId <= 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7376), Resources2.StringTable.GetString2(7380))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(7384), Resources2.StringTable.GetString2(7388))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(7392), _id)
                    .AddWithValue(Resources2.StringTable.GetString2(7396), _version)
                    .AddWithValue(Resources2.StringTable.GetString2(7400), _kind)
                    .AddWithValue(Resources2.StringTable.GetString2(7404), _title)
                    .AddWithValue(Resources2.StringTable.GetString2(7408), _description)
                    .AddWithValue(Resources2.StringTable.GetString2(7412), _notes)
                    .AddWithValue(Resources2.StringTable.GetString2(7416), _status)
                    .AddWithValue(Resources2.StringTable.GetString2(7420), _priority)
                    .AddWithValue(Resources2.StringTable.GetString2(7424), _code)
                    If _ownerId <> 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7428), _ownerId)
                    End If
                End With
                .ExecuteNonQuery()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7432) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7436) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the other Notify methods: one string parameter, no return value, and
    ''' failures reported with the statement text.
    ''' </summary>
    Public Sub NotifyDetailChange(ByVal sValue As String)
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7440)
            dParams = New Dictionary(Of String, String)
            With dParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(7444), sValue)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7448) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            dParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' For each child id returned by a query on _listId, runs one command keyed by list and child,
    ''' then a lookup that yields a new id for that child, then three commands that embed the new
    ''' id, sValue and the child id. Nothing runs unless _listId is positive. Commands already run
    ''' are not undone when a later step fails.
    ''' </summary>
    Public Sub ProcessChildren(ByVal sValue As String)
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim iChildId, iNewId As Integer
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        sqlReader = Nothing
        iChildId = 0
        iNewId = 0
        Try
            ' Single quotes are doubled once here, so every statement below can embed sValue as a
            ' quoted SQL literal. Doubling it a second time would change the stored text.
            sValue = Replace(sValue, "'", "''")
            If _listId > 0 Then
                sqlCmd = New SqlCommand()
                With sqlCmd
                    sSQL_Str = Resources2.StringTable.GetString2(7452) & CStr(_listId) & Resources2.StringTable.GetString2(7456)
                    .CommandText = sSQL_Str
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    ' ExecuteReader needs AppState.DbConnection to be open. The reader stays open
                    ' while the loop issues the DatabaseModule calls for each child.
                    sqlReader = .ExecuteReader()
                    If sqlReader.HasRows Then
                        While sqlReader.Read()
                            ' All steps for one child finish before the reader moves to the next
                            ' row.
                            iChildId = CInt(sqlReader(Resources2.StringTable.GetString2(7460)))
                            sSQL_Str = Resources2.StringTable.GetString2(7464) & sValue & Resources2.StringTable.GetString2(7468) & CStr(_listId) & Resources2.StringTable.GetString2(7472) & CStr(iChildId) & Resources2.StringTable.GetString2(7476)
                            DatabaseModule.ExecuteCommand(sSQL_Str)
                            ' The lookup runs after the first command and before the next three,
                            ' which all embed its result. CInt throws when the result is not a
                            ' number, which ends the loop and skips the remaining children.
                            iNewId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(7480) & CStr(iChildId) & Resources2.StringTable.GetString2(7484)))
                            sSQL_Str = Resources2.StringTable.GetString2(7488) & CStr(iNewId) & Resources2.StringTable.GetString2(7492) & sValue & Resources2.StringTable.GetString2(7496) & CStr(iChildId) & Resources2.StringTable.GetString2(7500)
                            DatabaseModule.ExecuteCommand(sSQL_Str)
                            sSQL_Str = Resources2.StringTable.GetString2(7504) & CStr(iNewId) & Resources2.StringTable.GetString2(7508) & sValue & Resources2.StringTable.GetString2(7512) & CStr(iChildId) & Resources2.StringTable.GetString2(7516)
                            DatabaseModule.ExecuteCommand(sSQL_Str)
                            sSQL_Str = Resources2.StringTable.GetString2(7520) & CStr(iNewId) & Resources2.StringTable.GetString2(7524) & sValue & Resources2.StringTable.GetString2(7528) & CStr(iChildId) & Resources2.StringTable.GetString2(7532)
                            DatabaseModule.ExecuteCommand(sSQL_Str)
                        End While
                    End If
                End With
            End If
        Catch Excw As Exception
            ' The reported statement text belongs to the step that failed, which shows how far the
            ' loop got.
            AppState.HandleError(Resources2.StringTable.GetString2(7536) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            If Not IsNothing(sqlReader) Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the other Notify methods: one string parameter, nothing returned, and errors
    ''' reported but not raised.
    ''' </summary>
    Public Sub NotifyRecordChange(ByVal sValue As String)
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7540)
            dParams = New Dictionary(Of String, String)
            With dParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(7544), sValue)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7548) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            dParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Passes the count, converted to text, and the record code as two string parameters. Like the
    ''' other Notify methods, it reports failures and returns nothing.
    ''' </summary>
    Public Sub NotifyCount(ByVal iValue As Integer)
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7552)
            dParams = New Dictionary(Of String, String)
            With dParams
                .Clear()
                .Add(Resources2.StringTable.GetString2(7556), CStr(iValue))
                .Add(Resources2.StringTable.GetString2(7560), _code)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7564) & Excw.Source, Excw.Message, sSQL_Str)
        Finally
            dParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the descriptor fields for the parent id and code from the first matching row. It also
    ''' overwrites _version, which LoadHeader and LoadDetail set too, so the load that runs last
    ''' decides its value. No row leaves the fields as they were and still returns True.
    ''' </summary>
    Public Function LoadDescriptor() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        sqlReader = Nothing
        Try
            sqlCmd = New SqlCommand()
            With sqlCmd
                sSQL_Str = Resources2.StringTable.GetString2(7568)
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' This load is keyed by _parentId rather than _ownerId.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7572), _parentId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7576), _code)
                sqlReader = .ExecuteReader()
                If sqlReader.HasRows Then
                    sqlReader.Read()
                    ' Concatenating with an empty string turns a NULL name into an empty string
                    ' instead of throwing. If the CStr on the email below throws, the three names
                    ' have already been assigned.
                    _firstName = sqlReader(Resources2.StringTable.GetString2(7580)) & ""
                    _lastName = sqlReader(Resources2.StringTable.GetString2(7584)) & ""
                    _middleName = sqlReader(Resources2.StringTable.GetString2(7588)) & ""
                    _email = CStr(sqlReader(Resources2.StringTable.GetString2(7592)))
                    _version = CInt(sqlReader(Resources2.StringTable.GetString2(7596)))
                    ' Stores the flag as 1 or 0: a column value that compares equal to True gives
                    ' 1, and anything else gives 0. The comparison is resolved at run time because
                    ' the reader returns Object.
                    _activeFlag = CInt(IIf(sqlReader(Resources2.StringTable.GetString2(7600)) = True, 1, 0))
                End If
                sqlReader.Close()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7604) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7608) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlReader) Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the descriptor fields with one of two statements chosen by _parentId, then looks up
    ''' an id by code and runs three follow-up commands that embed that id and the code. Returns
    ''' True only when all five database calls finish without an exception. If a later call fails,
    ''' the earlier writes stay in place and False is returned.
    ''' </summary>
    Public Function SaveDescriptor() As Boolean
        Dim sqlCmd As SqlCommand
        Dim iNewId As Integer
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        Try
            ' Worked cases: parent id 0 picks the first text and binds no parent parameter, and
            ' parent id 12 picks the second text and binds 12. The extra pair further down uses
            ' the same test, so the chosen text and the parameters always agree.
            If _parentId <= 0 Then
                sSQL_Str = Resources2.StringTable.GetString2(7612)
            Else
                sSQL_Str = Resources2.StringTable.GetString2(7616)
            End If
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(7620), _firstName)
                    .AddWithValue(Resources2.StringTable.GetString2(7624), _lastName)
                    .AddWithValue(Resources2.StringTable.GetString2(7628), _middleName)
                    .AddWithValue(Resources2.StringTable.GetString2(7632), _email)
                    .AddWithValue(Resources2.StringTable.GetString2(7636), _version)
                    ' LoadDescriptor does not read _kind, so it holds whatever LoadHeader,
                    ' LoadDetail or SetKind last stored.
                    .AddWithValue(Resources2.StringTable.GetString2(7640), _kind)
                    .AddWithValue(Resources2.StringTable.GetString2(7644), _activeFlag)
                    .AddWithValue(Resources2.StringTable.GetString2(7648), _listId)
                    If _parentId > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7652), _parentId)
                    End If
                    If Val(_parentId) <= 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7656), Resources2.StringTable.GetString2(7660))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(7664), Resources2.StringTable.GetString2(7668))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(7672), _code)
                End With
                ' The write runs before the id lookup and the follow-up commands below.
                .ExecuteNonQuery()
            End With
            ' The code is quote-doubled separately for each of these concatenated statements.
            sSQL_Str = Resources2.StringTable.GetString2(7676) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7680)
            ' The id is looked up by code after the write has run. CInt throws if the lookup
            ' returns something that is not a number, and then none of the follow-up commands run.
            iNewId = CInt(DatabaseModule.QueryString(sSQL_Str))
            ' The three follow-up commands run in this order, and each embeds the looked-up id and
            ' the code.
            sSQL_Str = Resources2.StringTable.GetString2(7684) & CStr(iNewId) & Resources2.StringTable.GetString2(7688) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7692)
            DatabaseModule.ExecuteCommand(sSQL_Str)
            sSQL_Str = Resources2.StringTable.GetString2(7696) & CStr(iNewId) & Resources2.StringTable.GetString2(7700) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7704)
            DatabaseModule.ExecuteCommand(sSQL_Str)
            sSQL_Str = Resources2.StringTable.GetString2(7708) & CStr(iNewId) & Resources2.StringTable.GetString2(7712) & Replace(_code, "'", "''") & Resources2.StringTable.GetString2(7716)
            DatabaseModule.ExecuteCommand(sSQL_Str)
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7720) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7724) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same contract as SubmitReport with its own statement: id and value are passed as strings,
    ''' the helper's result is returned, and exceptions become False after they are reported.
    ''' </summary>
    Public Function SubmitDescriptor(ByVal iId As Integer, ByVal sValue As String) As Boolean
        Dim dParams As Dictionary(Of String, String)
        Dim sSQL_Str As String = ""
        dParams = New Dictionary(Of String, String)
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7728)
            dParams.Add(Resources2.StringTable.GetString2(7732), CStr(iId))
            dParams.Add(Resources2.StringTable.GetString2(7736), sValue)
            Return DatabaseModule.ExecuteNonQueryWithParameters(sSQL_Str, dParams)
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7740) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7744) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            dParams = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads position, label and weight for the group id and code from the first matching row; no
    ''' row leaves them unchanged and still returns True. The label tolerates NULL through string
    ''' concatenation, but a NULL position or weight throws and the load returns False.
    ''' </summary>
    Public Function LoadExtras() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sqlReader As SqlDataReader
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        sqlReader = Nothing
        Try
            sSQL_Str = Resources2.StringTable.GetString2(7748)
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' This load is keyed by _groupId rather than the owner or parent id.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7752), _groupId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(7756), _code)
                sqlReader = .ExecuteReader()
                If sqlReader.HasRows Then
                    sqlReader.Read()
                    _position = CInt(sqlReader(Resources2.StringTable.GetString2(7760)))
                    _label = sqlReader(Resources2.StringTable.GetString2(7764)) & ""
                    _weight = CInt(sqlReader(Resources2.StringTable.GetString2(7768)))
                End If
                sqlReader.Close()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7772) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7776) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlReader) Then
                If Not sqlReader.IsClosed Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes label, weight, priority and position with one of two statements chosen by _groupId,
    ''' following SaveHeader's rule. Zero or less selects the first text and its marker parameter,
    ''' and any non-zero group id is bound as well. Success means ExecuteNonQuery raised nothing;
    ''' affected rows are not checked.
    ''' </summary>
    Public Function SaveExtras() As Boolean
        Dim sqlCmd As SqlCommand
        Dim sSQL_Str As String = ""
        sqlCmd = Nothing
        Try
            If _groupId <= 0 Then
                sSQL_Str = Resources2.StringTable.GetString2(7780)
            Else
                sSQL_Str = Resources2.StringTable.GetString2(7784)
            End If
            sqlCmd = New SqlCommand()
            With sqlCmd
                .CommandText = sSQL_Str
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(7788), _label)
                    .AddWithValue(Resources2.StringTable.GetString2(7792), _weight)
                    ' _priority is shared with the header fields, so it holds whatever LoadHeader,
                    ' LoadDetail or SetPriority last stored.
                    .AddWithValue(Resources2.StringTable.GetString2(7796), _priority)
                    .AddWithValue(Resources2.StringTable.GetString2(7800), _position)
                    If _groupId <= 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7804), Resources2.StringTable.GetString2(7808))
                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(7812), Resources2.StringTable.GetString2(7816))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(7820), _code)
                    If _groupId <> 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(7824), _groupId)
                    End If
                End With
                ' Only exceptions signal failure here, because the count of affected rows is
                ' discarded.
                .ExecuteNonQuery()
            End With
            Return True
        Catch Excs As SqlException
            AppState.HandleError(Resources2.StringTable.GetString2(7828) & Excs.Source, Excs.Message, sSQL_Str)
            Return False
        Catch Excw As Exception
            AppState.HandleError(Resources2.StringTable.GetString2(7832) & Excw.Source, Excw.Message, "")
            Return False
        Finally
            If Not IsNothing(sqlCmd) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try
    End Function

#End Region

End Class
