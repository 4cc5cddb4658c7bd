' Holds one invoice record with its owner, line and parent details in private fields, and moves
' them to and from a SQL Server database through the shared command, reader, adapter and
' connection in GlobalState. The load methods run a resolved query keyed by the reference code
' plus an id field, and copy the first returned row into fields. Each of them closes the shared
' reader and clears the parameters in Finally. The save methods pick one of two command texts by
' whether a key field is zero or less, and send the fields as parameters. PopulateDetailGrid reads
' three related tables and lays them out as grouped rows in a Krypton grid. Failures go to
' GlobalState.LogError and come back as False, or are swallowed, so callers must set the reference
' code and the ids through the accessors first, because most queries read them straight from
' fields.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class InvoiceRecord

#Region " Campos "

    ''' <summary>
    ''' Invoice fields. LoadInvoice and ReloadInvoice fill them from the first row found, and
    ''' SaveInvoice and SaveInvoiceRevision send them back as parameters. SaveParentInfo also sends
    ''' _totalAmount.
    ''' </summary>
    Private _invoiceId As Integer
    Private _customerId As Integer
    Private _totalAmount As Integer
    ''' <summary>
    ''' Keys LoadParentInfo and SaveParentInfo. In SaveParentInfo, zero or less changes one
    ''' parameter, and a value of zero drops the id parameter altogether.
    ''' </summary>
    Private _parentId As Integer
    Private _title As String
    Private _description As String
    Private _notes As String
    Private _statusCode As Integer
    Private _category As String
    ''' <summary>
    ''' Passed with most load, save and grid queries in this class, so it must be set before any of
    ''' them run.
    ''' </summary>
    Private _referenceCode As String
    ''' <summary>
    ''' A Byte, so a database value above 255 fails the conversion in LoadInvoice, which then logs
    ''' and returns False.
    ''' </summary>
    Private _flags As Byte

    ' Datatables
    Private _budgetTable As DataTable
    ''' <summary>
    ''' _budgetTable, this table and _spotTable are replaced with new tables on each
    ''' PopulateDetailGrid call. Whether each has rows decides which groups appear in the grid.
    ''' </summary>
    Private _scheduleTable As DataTable
    Private _spotTable As DataTable

    ' Tab numbers
    Private Const Tab0 As Integer = 0
    Private Const Tab1 As Integer = 1
    Private Const Tab2 As Integer = 2
    Private Const Tab3 As Integer = 3
    Private Const Tab4 As Integer = 4
    Private Const Tab5 As Integer = 5
    Private Const Tab6 As Integer = 6
    Private Const Tab7 As Integer = 7

#End Region

#Region " Campos datos administrativos (Consecutivos) "

    ''' <summary>
    ''' Line-level fields read by LoadLineDetails and written by FinalizeInvoice. _lineId is also
    ''' concatenated into the three grid queries.
    ''' </summary>
    Private _ownerName As String
    Private _ownerPhone As String
    Private _ownerEmail As String
    Private _ownerAddress As String
    ''' <summary>
    ''' Stored as 1 or 0 by LoadLineDetails, from a column compared with True.
    ''' </summary>
    Private _discountFlag As Integer
    Private _lineId As Integer
    ''' <summary>
    ''' Gates ProcessLineItems: a value of zero or less makes that method do nothing.
    ''' </summary>
    Private _batchNumber As Integer
    ''' <summary>
    ''' With _rate and _comment, the parent-level values moved by LoadParentInfo and SaveParentInfo.
    ''' </summary>
    Private _sequenceNumber As Integer
    Private _rate As Integer
    Private _comment As String

#End Region

#Region " Métodos y funciones "

    ''' <summary>
    ''' Runs the resolved query with _customerId and _referenceCode and copies only the first row
    ''' into the invoice fields. With no rows, the fields keep their old values and the function
    ''' still returns True. Any exception, including a failed column conversion, is logged and
    ''' returns False.
    ''' </summary>
    Public Function LoadInvoice() As Boolean

        Try

            Dim sConsulta As String

            ' Uses the shared GlobalState command, so its text, connection and parameters are
            ' overwritten on each call. The Finally block clears the parameters for the next user.
            With GlobalState.DatabaseCommand
                ' Command text, parameter names and column names all come from
                ' ProcessMemoryHelper.ResolveName by numeric index. Each call site uses its own
                ' index.
                sConsulta = ProcessMemoryHelper.ResolveName(976)
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(980), Me._customerId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(984), Me._referenceCode)
                ' The reader is stored in GlobalState.DatabaseReader so the Finally block can
                ' close it however the Try ends.
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    ' Read is called once, so any second matching row is ignored.
                    GlobalState.DatabaseReader.Read()
                    ' Item returns Object, and each assignment converts it to the field's type. A
                    ' DBNull in one of these columns therefore throws and lands in the general
                    ' Catch.
                    Me._invoiceId = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(988))
                    Me._statusCode = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(992))
                    Me._category = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(996))
                    Me._title = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1000))
                    Me._description = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1004))
                    Me._notes = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1008))
                    Me._flags = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1012))
                    Me._totalAmount = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1016))
                End If

            End With

            Return True

        Catch ex As SqlClient.SqlException

            ' Both handlers log Me.ToString plus their own resolved suffix, so the log entry shows
            ' which handler ran.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1020), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1024), ex.Message, "")
            Return False

        Finally

            ' An open SqlDataReader keeps its connection busy, so closing it here lets the next
            ' command on GlobalState.DatabaseConnection run.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Sends every invoice field as a parameter through one of two resolved command texts, chosen
    ''' by whether _customerId is zero or less. No result is read: the caller learns only True on
    ''' success, or False after a logged error, and _invoiceId is not refreshed.
    ''' </summary>
    Public Function SaveInvoice() As Boolean

        Dim sConsulta As String = ""

        Try

            ' Example: _customerId = 0 or -3 takes the first text; 15 takes the second.
            If Me._customerId <= 0 Then
                sConsulta = ProcessMemoryHelper.ResolveName(1028)
            Else
                sConsulta = ProcessMemoryHelper.ResolveName(1032)
            End If

            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                With .Parameters

                    .Clear()
                    ' The same test also picks which of two resolved name/value pairs is added, so
                    ' the text and this parameter always change together.
                    If Me._customerId <= 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1036), ProcessMemoryHelper.ResolveName(1040))
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1044), ProcessMemoryHelper.ResolveName(1048))
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1052), Me._invoiceId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1056), Me._statusCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1060), Me._category)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1064), Me._title)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1068), Me._description)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1072), Me._notes)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1076), Me._flags)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1080), Me._totalAmount)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1084), Me._referenceCode)
                    ' For an Integer, Nothing is 0, so the id parameter is added for any nonzero
                    ' value. For example, -3 gets it and 0 does not.
                    If Me._customerId <> Nothing Then .AddWithValue(ProcessMemoryHelper.ResolveName(1088), Me._customerId)

                End With

                ' The affected-row count is discarded, so a statement that changes zero rows still
                ' returns True.
                .ExecuteNonQuery()

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1092), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1096), ex.Message, "")
            Return False

        Finally

            ' Only the parameters are cleared, because no reader is opened in this method.
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Runs the resolved query with code as its single parameter and stores the reader in
    ''' GlobalState.DatabaseReader. The Finally block closes that reader before returning, and
    ''' errors are logged, never raised.
    ''' </summary>
    Public Sub OpenByCode(ByVal code As String)

        Try

            Dim sConsulta As String

            With GlobalState.DatabaseCommand

                sConsulta = ProcessMemoryHelper.ResolveName(1100)
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1104), code)
                GlobalState.DatabaseReader = .ExecuteReader

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1108), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Refills the three detail tables for _lineId and _referenceCode, then rebuilds the grid from
    ''' scratch. Columns 0 to 2 hold a hidden value per group, column 3 shows the indented text, and
    ''' columns 6 and 7 carry link cells. Each table with rows gets a bold header row followed by
    ''' one row per record.
    ''' </summary>
    Public Sub PopulateDetailGrid(ByRef grid As KryptonDataGridView)

        Try

            Dim sConsulta As String

            Me._budgetTable = New DataTable
            ' _lineId is an Integer, so concatenating it adds only digits to the text.
            ' _referenceCode goes in as a parameter.
            sConsulta = ProcessMemoryHelper.ResolveName(1112) & Me._lineId & ProcessMemoryHelper.ResolveName(1116)
            ' A fresh adapter and command are built for each table, and the adapter is disposed
            ' after Fill. Fill opens and closes the connection itself only when it finds it
            ' closed.
            GlobalState.DatabaseAdapter = New SqlClient.SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlClient.SqlCommand(sConsulta, GlobalState.DatabaseConnection)
            With GlobalState.DatabaseAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1120), Me._referenceCode)
            End With
            ' Fill adds one DataRow per result row. An empty result leaves the table without rows,
            ' and its group is skipped below.
            GlobalState.DatabaseAdapter.Fill(Me._budgetTable)
            GlobalState.DatabaseAdapter.Dispose()

            Me._scheduleTable = New DataTable
            sConsulta = ProcessMemoryHelper.ResolveName(1124) & Me._lineId & ProcessMemoryHelper.ResolveName(1128)
            GlobalState.DatabaseAdapter = New SqlClient.SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlClient.SqlCommand(sConsulta, GlobalState.DatabaseConnection)
            With GlobalState.DatabaseAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1132), Me._referenceCode)
            End With
            GlobalState.DatabaseAdapter.Fill(Me._scheduleTable)
            GlobalState.DatabaseAdapter.Dispose()

            Me._spotTable = New DataTable
            sConsulta = ProcessMemoryHelper.ResolveName(1136) & Me._lineId & ProcessMemoryHelper.ResolveName(1140)
            GlobalState.DatabaseAdapter = New SqlClient.SqlDataAdapter
            GlobalState.DatabaseAdapter.SelectCommand = New SqlClient.SqlCommand(sConsulta, GlobalState.DatabaseConnection)
            With GlobalState.DatabaseAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1144), Me._referenceCode)
            End With
            GlobalState.DatabaseAdapter.Fill(Me._spotTable)
            GlobalState.DatabaseAdapter.Dispose()

            ' Clearing columns and rows first keeps repeated calls from stacking columns or rows.
            With grid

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

                'Propiedades de las columnas
                .Columns.Add(ProcessMemoryHelper.ResolveName(1148), ProcessMemoryHelper.ResolveName(1152))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1156), ProcessMemoryHelper.ResolveName(1160))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1164), ProcessMemoryHelper.ResolveName(1168))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1172), ProcessMemoryHelper.ResolveName(1176))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1180), ProcessMemoryHelper.ResolveName(1184))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1188), ProcessMemoryHelper.ResolveName(1192))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1196), ProcessMemoryHelper.ResolveName(1200))
                .Columns.Add(ProcessMemoryHelper.ResolveName(1204), ProcessMemoryHelper.ResolveName(1208))
                ' Eight columns were added just above by name and header text. The indexes used
                ' from here on (0 to 7) follow that order, so inserting a column shifts every
                ' index below.
                .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable ' Editar
                .Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable ' Eliminar

                ' Hides columns 0, 1, 2, 4 and 5 and leaves column 3 editable at column level.
                ' Columns 6 and 7 are read-only here, and the link cells below set their own
                ' ReadOnly to False per cell.
                For Each c As DataGridViewColumn In grid.Columns

                    Select Case c.Index

                        Case 4, 0, 1, 2, 5

                            c.ReadOnly = True
                            c.Visible = False

                        Case 3

                            c.ReadOnly = False

                        Case Else

                            c.ReadOnly = True

                    End Select

                Next

                ' iStep is the index of the last row written. Example: 2 budget rows and 1
                ' schedule row give header 0, items 1 and 2, schedule header 3 and schedule item
                ' 4.
                Dim iStep As Integer = 0

                Dim iCount As Integer

                ' PRESUPUESTO
                If Me._budgetTable.Rows.Count > 0 Then

                    ' The header row's cells 3, 6 and 7 are made read-only, so only item rows
                    ' carry active links.
                    .Rows.Add()
                    .Rows(iStep).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iStep).Cells(3).Style.Font = New Drawing.Font(grid.Font, FontStyle.Bold)
                    ' The header text comes from ResourceHelper.GetLocalizedString, given an index
                    ' and a resolved string.
                    .Rows(iStep).Cells(3).Value = ResourceHelper.GetLocalizedString(436, ProcessMemoryHelper.ResolveName(1212))
                    .Rows(iStep).Cells(3).ReadOnly = True
                    .Rows(iStep).Cells(6).ReadOnly = True
                    .Rows(iStep).Cells(7).ReadOnly = True

                    ' Each budget item stores its table value in hidden column 0. The schedule
                    ' loop uses column 1 and the spot loop column 2, so in any item row only one
                    ' of the three is filled.
                    For iCount = 0 To Me._budgetTable.Rows.Count - 1

                        .Rows.Add()
                        iStep += 1
                        .Rows(iStep).Cells(0).Value = Me._budgetTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1216))
                        ' Space(5) puts five spaces in front, indenting the item under its bold
                        ' header.
                        .Rows(iStep).Cells(3).Value = Space(5) & Me._budgetTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1220))
                        .Rows(iStep).Cells(3).ReadOnly = True

                        ' A new KryptonDataGridViewLinkCell replaces the default cell in columns 6
                        ' and 7 of each item row. A separate instance is created per cell.
                        Dim linkEdit As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(6) = linkEdit
                        .Rows(iStep).Cells(6).ReadOnly = False
                        .Rows(iStep).Cells(6).Value = ResourceHelper.GetLocalizedString(437, ProcessMemoryHelper.ResolveName(1224))
                        .Rows(iStep).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Dim linkDelete As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(7) = linkDelete
                        .Rows(iStep).Cells(7).ReadOnly = False
                        .Rows(iStep).Cells(7).Value = ResourceHelper.GetLocalizedString(438, ProcessMemoryHelper.ResolveName(1228))
                        .Rows(iStep).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next

                End If

                ' PROGRAMACION
                If Me._scheduleTable.Rows.Count > 0 Then

                    .Rows.Add()
                    ' iStep advances only when an earlier group already wrote rows. If the budget
                    ' table was empty, Rows.Add has just made row 0, and the header belongs there
                    ' rather than at row 1.
                    If iStep > 0 Then iStep += 1
                    .Rows(iStep).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iStep).Cells(3).Style.Font = New Drawing.Font(grid.Font, FontStyle.Bold)
                    .Rows(iStep).Cells(3).Value = ResourceHelper.GetLocalizedString(439, ProcessMemoryHelper.ResolveName(1232))
                    .Rows(iStep).Cells(3).ReadOnly = True
                    .Rows(iStep).Cells(6).ReadOnly = True
                    .Rows(iStep).Cells(7).ReadOnly = True

                    For iCount = 0 To Me._scheduleTable.Rows.Count - 1

                        .Rows.Add()
                        iStep += 1
                        ' Schedule items keep their value in hidden column 1.
                        .Rows(iStep).Cells(1).Value = Me._scheduleTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1236))
                        .Rows(iStep).Cells(3).Value = Space(5) & Me._scheduleTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1240))
                        .Rows(iStep).Cells(3).ReadOnly = True

                        Dim linkEdit As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(6) = linkEdit
                        .Rows(iStep).Cells(6).ReadOnly = False
                        .Rows(iStep).Cells(6).Value = ResourceHelper.GetLocalizedString(437, ProcessMemoryHelper.ResolveName(1244))
                        .Rows(iStep).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Dim linkDelete As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(7) = linkDelete
                        .Rows(iStep).Cells(7).ReadOnly = False
                        .Rows(iStep).Cells(7).Value = ResourceHelper.GetLocalizedString(438, ProcessMemoryHelper.ResolveName(1248))
                        .Rows(iStep).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next

                End If

                ' Catálogo SPOT
                If Me._spotTable.Rows.Count > 0 Then

                    .Rows.Add()
                    ' Same rule as for the schedule header: iStep is still 0 only when no earlier
                    ' group wrote a row.
                    If iStep > 0 Then iStep += 1
                    .Rows(iStep).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Rows(iStep).Cells(3).Style.Font = New Drawing.Font(grid.Font, FontStyle.Bold)
                    .Rows(iStep).Cells(3).Value = ResourceHelper.GetLocalizedString(441, ProcessMemoryHelper.ResolveName(1252))
                    .Rows(iStep).Cells(3).ReadOnly = True
                    .Rows(iStep).Cells(6).ReadOnly = True
                    .Rows(iStep).Cells(7).ReadOnly = True

                    For iCount = 0 To Me._spotTable.Rows.Count - 1

                        .Rows.Add()
                        iStep += 1
                        ' Spot items keep their value in hidden column 2.
                        .Rows(iStep).Cells(2).Value = Me._spotTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1256))
                        .Rows(iStep).Cells(3).Value = Space(5) & Me._spotTable.Rows(iCount).Item(ProcessMemoryHelper.ResolveName(1260))
                        .Rows(iStep).Cells(3).ReadOnly = True

                        Dim linkEdit As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(6) = linkEdit
                        .Rows(iStep).Cells(6).ReadOnly = False
                        .Rows(iStep).Cells(6).Value = ResourceHelper.GetLocalizedString(437, ProcessMemoryHelper.ResolveName(1264))
                        .Rows(iStep).Cells(6).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Dim linkDelete As New KryptonDataGridViewLinkCell
                        .Rows(iStep).Cells(7) = linkDelete
                        .Rows(iStep).Cells(7).ReadOnly = False
                        .Rows(iStep).Cells(7).Value = ResourceHelper.GetLocalizedString(438, ProcessMemoryHelper.ResolveName(1268))
                        .Rows(iStep).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Next

                End If

                ' The two link columns get fixed widths before column 3 takes the width returned
                ' by UiHelpers.GetRemainingWidth for this grid with the arguments 3 and 6.
                .Columns(6).Width = 40
                .Columns(7).Width = 60

                .Columns(3).Width = UiHelpers.GetRemainingWidth(grid, 3, 6, False)

            End With

        Catch ex As Exception

            ' A failure in a query or in grid building is logged, and any rows and columns already
            ' added stay in the grid.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1272), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Concatenates id into a resolved command text and passes value under one resolved parameter
    ''' name to DataAccess.ExecuteNonQueryWithParams, returning its result. On an exception the
    ''' Return is skipped, so the function yields False, the default value of a Boolean function,
    ''' after logging.
    ''' </summary>
    Public Function RunCountScript(ByVal id As Integer, ByVal value As String) As Boolean

        Try

            Dim sConsulta As String = ProcessMemoryHelper.ResolveName(1276) & id & ProcessMemoryHelper.ResolveName(1280)
            Dim Dic As New Generic.Dictionary(Of String, String)()
            Dic.Add(ProcessMemoryHelper.ResolveName(1284), value)
            Return DataAccess.ExecuteNonQueryWithParams(sConsulta, Dic)

        Catch ex As Data.SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1288), ex.Message, "")

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1292), ex.Message, "")

        Finally

            ' The Finally also closes the shared reader and clears the shared parameters, although
            ' the statement itself runs through DataAccess.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Same pattern as OpenByCode, with reference as the parameter: execute, keep the reader in
    ''' GlobalState, close it in Finally.
    ''' </summary>
    Public Sub OpenByReference(ByVal reference As String)

        Try

            Dim sConsulta As String = ProcessMemoryHelper.ResolveName(1296)

            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1300), reference)
                GlobalState.DatabaseReader = .ExecuteReader

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1304), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Same shape as RunCountScript, with its own resolved text and parameter name. id is an
    ''' Integer, so only digits enter the text.
    ''' </summary>
    Public Function RunStatusScript(ByVal id As Integer, ByVal value As String) As Boolean

        Try

            Dim sConsulta As String = ProcessMemoryHelper.ResolveName(1308) & id & ProcessMemoryHelper.ResolveName(1312)
            Dim Dic As New Generic.Dictionary(Of String, String)()
            Dic.Add(ProcessMemoryHelper.ResolveName(1316), value)
            Return DataAccess.ExecuteNonQueryWithParams(sConsulta, Dic)

        Catch ex As Data.SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1320), ex.Message, "")

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1324), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Repeats LoadInvoice's steps against another resolved query and other column names, under the
    ''' same rules. Only the first row is read, no row leaves the fields untouched and returns True,
    ''' and an error returns False after logging.
    ''' </summary>
    Public Function ReloadInvoice() As Boolean

        Try

            Dim sConsulta As String

            With GlobalState.DatabaseCommand

                sConsulta = ProcessMemoryHelper.ResolveName(1328)
                .CommandType = CommandType.Text
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1332), Me._customerId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1336), Me._referenceCode)
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    Me._invoiceId = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1340))
                    Me._statusCode = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1344))
                    Me._category = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1348))
                    Me._title = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1352))
                    Me._description = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1356))
                    Me._notes = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1360))
                    Me._flags = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1364))
                    Me._totalAmount = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1368))
                End If

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1372), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1376), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Counterpart of SaveInvoice over another pair of resolved texts. _customerId again picks both
    ''' the text and the extra parameter, and is itself sent only when nonzero.
    ''' </summary>
    Public Function SaveInvoiceRevision() As Boolean

        Dim sConsulta As String = ""

        Try

            If Me._customerId <= 0 Then
                sConsulta = ProcessMemoryHelper.ResolveName(1380)
            Else
                sConsulta = ProcessMemoryHelper.ResolveName(1384)
            End If

            With GlobalState.DatabaseCommand

                .CommandType = CommandType.Text
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection

                With .Parameters

                    .Clear()
                    If Me._customerId <= 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1388), ProcessMemoryHelper.ResolveName(1392))
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1396), ProcessMemoryHelper.ResolveName(1400))
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1404), Me._invoiceId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1408), Me._statusCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1412), Me._category)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1416), Me._title)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1420), Me._description)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1424), Me._notes)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1428), Me._flags)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1432), Me._totalAmount)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1436), Me._referenceCode)
                    ' Comparing an Integer with Nothing is a comparison with 0.
                    If Me._customerId <> Nothing Then .AddWithValue(ProcessMemoryHelper.ResolveName(1440), Me._customerId)

                End With

                .ExecuteNonQuery()

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1444), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1448), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Runs the resolved query with name as its parameter. Like the other Open methods, it closes
    ''' the reader in Finally and logs errors without raising them.
    ''' </summary>
    Public Sub OpenByName(ByVal name As String)

        Dim sConsulta As String = ""

        Try

            sConsulta = ProcessMemoryHelper.ResolveName(1452)
            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1456), name)
                GlobalState.DatabaseReader = .ExecuteReader

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1460), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' For a positive _batchNumber, reads step numbers from a resolved query and runs four
    ''' statements for each, all with value as their parameter. The second to fourth also embed a
    ''' number fetched through DataAccess.GetStringValue for that step. A batch number of zero or
    ''' less does nothing.
    ''' </summary>
    Public Sub ProcessLineItems(ByVal value As String)

        Dim icm As SqlClient.SqlCommand = Nothing
        Dim id As SqlClient.SqlDataReader = Nothing
        Dim iStep As Integer = 0
        Dim iProceso As Integer = 0
        Dim sConsulta As String = ""

        Try

            If Me._batchNumber > 0 Then

                ' A local command and reader hold the outer result set, so the shared GlobalState
                ' command is never reassigned while its rows are being read.
                icm = New SqlClient.SqlCommand
                Dim p As New Generic.Dictionary(Of String, String)

                With icm

                    sConsulta = ProcessMemoryHelper.ResolveName(1464) & Me._batchNumber & ProcessMemoryHelper.ResolveName(1468)
                    .CommandText = sConsulta
                    .CommandType = CommandType.Text
                    .Connection = GlobalState.DatabaseConnection
                    .Parameters.Clear()
                    id = .ExecuteReader
                    If id.HasRows Then
                        Do While id.Read
                            ' Item returns Object, and assigning it to the Integer iStep converts
                            ' it. A value that is null or not numeric throws and ends the whole
                            ' loop in the Catch.
                            iStep = id.Item(ProcessMemoryHelper.ResolveName(1472))

                            sConsulta = ProcessMemoryHelper.ResolveName(1476) & Me._batchNumber & ProcessMemoryHelper.ResolveName(1480) & iStep & ProcessMemoryHelper.ResolveName(1484)
                            ' The same dictionary is reused for each step. Clear and then Add
                            ' leave exactly one entry, which all four statements for this step
                            ' share.
                            p.Clear()
                            p.Add(ProcessMemoryHelper.ResolveName(1488), value)
                            DataAccess.ExecuteNonQueryWithParams(sConsulta, p)

                            ' The result of GetStringValue is converted to Integer. A value that
                            ' is not numeric throws and stops the loop, after the first statement
                            ' for this step has already run.
                            iProceso = DataAccess.GetStringValue(ProcessMemoryHelper.ResolveName(1492) & iStep & ProcessMemoryHelper.ResolveName(1496))

                            ' Example: iProceso = 12 and iStep = 3 put 12 and 3 into the text
                            ' between resolved fragments.
                            sConsulta = ProcessMemoryHelper.ResolveName(1500) & iProceso & ProcessMemoryHelper.ResolveName(1504) & iStep & ProcessMemoryHelper.ResolveName(1508)
                            DataAccess.ExecuteNonQueryWithParams(sConsulta, p)

                            sConsulta = ProcessMemoryHelper.ResolveName(1512) & iProceso & ProcessMemoryHelper.ResolveName(1516) & iStep & ProcessMemoryHelper.ResolveName(1520)
                            DataAccess.ExecuteNonQueryWithParams(sConsulta, p)

                            sConsulta = ProcessMemoryHelper.ResolveName(1524) & iProceso & ProcessMemoryHelper.ResolveName(1528) & iStep & ProcessMemoryHelper.ResolveName(1532)
                            DataAccess.ExecuteNonQueryWithParams(sConsulta, p)

                        Loop
                    End If

                End With

            End If

        Catch ex As Exception

            ' One logged error stops the remaining rows, and statements already executed for
            ' earlier rows stay run.
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1536), ex.Message, "")

        Finally

            ' The local reader is closed before its command is disposed. The shared reader and
            ' parameters are reset as well.
            If id IsNot Nothing Then id.Close()
            If icm IsNot Nothing Then icm.Dispose()
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Same Open pattern, with owner as the single parameter and the reader closed in Finally.
    ''' </summary>
    Public Sub OpenByOwner(ByVal owner As String)

        Try

            Dim sConsulta As String = ProcessMemoryHelper.ResolveName(1540)

            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1544), owner)
                GlobalState.DatabaseReader = .ExecuteReader

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1548), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Executes one resolved statement with targetId and _referenceCode as parameters. It returns
    ''' nothing, so a failure shows up only in the log.
    ''' </summary>
    Public Sub LinkInvoice(ByVal targetId As Integer)

        Try

            Dim sConsulta As String = ""

            sConsulta = ProcessMemoryHelper.ResolveName(1552)

            With GlobalState.DatabaseCommand

                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = sConsulta

                With .Parameters

                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1556), targetId)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1560), Me._referenceCode)

                End With

                .ExecuteNonQuery()

            End With

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1564), ex.Message, "")

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Loads the line-level fields for _lineId and _referenceCode from the first row only. It
    ''' returns True also when no row matches, leaving the fields as they were.
    ''' </summary>
    Public Function LoadLineDetails() As Boolean

        Try

            Dim sConsulta As String

            With GlobalState.DatabaseCommand

                sConsulta = ProcessMemoryHelper.ResolveName(1568)
                .CommandType = CommandType.Text
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1572), Me._lineId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1576), Me._referenceCode)
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    ' Concatenating an empty string turns a DBNull column into an empty string
                    ' instead of failing the String conversion.
                    Me._ownerName = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1580)) & ""
                    Me._ownerPhone = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1584)) & ""
                    Me._ownerEmail = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1588)) & ""
                    Me._ownerAddress = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1592))
                    ' _statusCode is shared with the invoice fields, so this overwrites any value
                    ' LoadInvoice set.
                    Me._statusCode = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1596))
                    ' IIf yields 1 when the column equals True and 0 otherwise, so _discountFlag
                    ' stays an Integer flag.
                    Me._discountFlag = IIf(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1600)) = True, 1, 0)
                End If

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1604), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1608), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Saves the line-level fields through one of two resolved texts chosen by _lineId, then builds
    ''' three more statements from a number fetched for the reference. _category and _batchNumber
    ''' come from other loads or setters, so they must be current before this runs.
    ''' </summary>
    Public Function FinalizeInvoice() As Boolean

        Try

            Dim sConsulta As String

            ' Example: _lineId = 0 uses the first text and omits the id parameter; _lineId = 8
            ' uses the second text and sends 8.
            If Me._lineId <= 0 Then
                sConsulta = ProcessMemoryHelper.ResolveName(1612)
            Else
                sConsulta = ProcessMemoryHelper.ResolveName(1616)
            End If

            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                With .Parameters

                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1620), Me._ownerName)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1624), Me._ownerPhone)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1628), Me._ownerEmail)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1632), Me._ownerAddress)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1636), Me._statusCode)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1640), Me._category)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1644), Me._discountFlag)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1648), Me._batchNumber)
                    If Me._lineId > 0 Then .AddWithValue(ProcessMemoryHelper.ResolveName(1652), Me._lineId)
                    ' Val applied to an Integer gives back the same number, so this is the same
                    ' test as the one just above.
                    If Val(Me._lineId) <= 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1656), ProcessMemoryHelper.ResolveName(1660))
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1664), ProcessMemoryHelper.ResolveName(1668))
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1672), Me._referenceCode)

                End With

                .ExecuteNonQuery()

                ' Closes the shared reader before the follow-up statements run through DataAccess.
                GlobalState.DatabaseReader.Close()

                ' Single quotes are doubled because the reference is concatenated into the
                ' following texts instead of being passed as a parameter. For example, AB'C
                ' becomes AB''C.
                Dim sReferencia As String = Replace(Me._referenceCode, "'", "''")

                ' Registramos los valores para que el documento se muestre igual en todo momento
                ' Presupuesto
                sConsulta = ProcessMemoryHelper.ResolveName(1676) & sReferencia & ProcessMemoryHelper.ResolveName(1680)
                ' The fetched value is converted to Integer. The three statements below all reuse
                ' this one number together with the escaped reference.
                Dim iConsecutivo As Integer = DataAccess.GetStringValue(sConsulta)
                sConsulta = ProcessMemoryHelper.ResolveName(1684) & iConsecutivo & ProcessMemoryHelper.ResolveName(1688) & sReferencia & ProcessMemoryHelper.ResolveName(1692)
                DataAccess.ExecuteNonQuery(sConsulta)
                ' Programación
                sConsulta = ProcessMemoryHelper.ResolveName(1696) & iConsecutivo & ProcessMemoryHelper.ResolveName(1700) & sReferencia & ProcessMemoryHelper.ResolveName(1704)
                DataAccess.ExecuteNonQuery(sConsulta)
                ' Catálogo spot
                sConsulta = ProcessMemoryHelper.ResolveName(1708) & iConsecutivo & ProcessMemoryHelper.ResolveName(1712) & sReferencia & ProcessMemoryHelper.ResolveName(1716)
                DataAccess.ExecuteNonQuery(sConsulta)

            End With

            ' True means the save and all three follow-up statements ran. A failure in any later
            ' step returns False even though the save has already executed.
            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1720), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1724), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Same shape as RunCountScript: id is concatenated, value is the single parameter, and
    ''' DataAccess's result is returned, or False after a logged error.
    ''' </summary>
    Public Function RunLineScript(ByVal id As Integer, ByVal value As String) As Boolean

        Try

            Dim Dic As New Generic.Dictionary(Of String, String)()

            Dim sConsulta As String = ProcessMemoryHelper.ResolveName(1728) & id & ProcessMemoryHelper.ResolveName(1732)
            Dic.Add(ProcessMemoryHelper.ResolveName(1736), value)
            Return DataAccess.ExecuteNonQueryWithParams(sConsulta, Dic)

        Catch ex As Data.SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1740), ex.Message, "")

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1744), ex.Message, "")

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Reads the parent-level values for _parentId and _referenceCode from the first row. No row
    ''' leaves them unchanged and still returns True.
    ''' </summary>
    Public Function LoadParentInfo() As Boolean

        Try

            Dim sConsulta As String

            With GlobalState.DatabaseCommand

                sConsulta = ProcessMemoryHelper.ResolveName(1748)
                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1752), Me._parentId)
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(1756), Me._referenceCode)
                GlobalState.DatabaseReader = .ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()
                    Me._sequenceNumber = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1760))
                    ' Concatenating an empty string maps a DBNull comment to an empty string.
                    Me._comment = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1764)) & ""
                    Me._rate = GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(1768))
                End If

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1772), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1776), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

    ''' <summary>
    ''' Sends the parent-level fields plus _totalAmount through one of two resolved texts, chosen by
    ''' _sequenceNumber. _parentId picks one of two extra name/value pairs, and is itself added only
    ''' when nonzero.
    ''' </summary>
    Public Function SaveParentInfo() As Boolean

        Try

            Dim sConsulta As String

            ' Example: on an instance whose _sequenceNumber was never set and whose LoadParentInfo
            ' found no row, the field is still 0, so the first text is used.
            If Me._sequenceNumber <= 0 Then
                sConsulta = ProcessMemoryHelper.ResolveName(1780)
            Else
                sConsulta = ProcessMemoryHelper.ResolveName(1784)
            End If

            With GlobalState.DatabaseCommand

                .CommandText = sConsulta
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                With .Parameters

                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1788), Me._comment)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1792), Me._rate)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1796), Me._totalAmount)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1800), Me._sequenceNumber)
                    If Me._parentId <= 0 Then
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1804), ProcessMemoryHelper.ResolveName(1808))
                    Else
                        .AddWithValue(ProcessMemoryHelper.ResolveName(1812), ProcessMemoryHelper.ResolveName(1816))
                    End If
                    .AddWithValue(ProcessMemoryHelper.ResolveName(1820), Me._referenceCode)
                    ' As in SaveInvoice, comparing an Integer with Nothing tests against 0.
                    If Me._parentId <> Nothing Then .AddWithValue(ProcessMemoryHelper.ResolveName(1824), Me._parentId)

                End With

                .ExecuteNonQuery()

            End With

            Return True

        Catch ex As SqlClient.SqlException

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1828), ex.Message, "")
            Return False

        Catch ex As Exception

            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(1832), ex.Message, "")
            Return False

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Function

#End Region

#Region " Accesores "

    ''' <summary>
    ''' Plain get/set pairs with no checks. The methods above read these fields directly, so the
    ''' reference code and ids set here decide which records they touch.
    ''' </summary>
    Public Function GetOwnerName() As String
        Return Me._ownerName
    End Function

    Public Sub SetOwnerName(ByVal value As String)
        Me._ownerName = value
    End Sub

    Public Function GetOwnerPhone() As String
        Return Me._ownerPhone
    End Function

    Public Sub SetOwnerPhone(ByVal value As String)
        Me._ownerPhone = value
    End Sub

    Public Function GetOwnerEmail() As String
        Return Me._ownerEmail
    End Function

    Public Sub SetOwnerEmail(ByVal value As String)
        Me._ownerEmail = value
    End Sub

    Public Function GetOwnerAddress() As String
        Return Me._ownerAddress
    End Function

    Public Sub SetOwnerAddress(ByVal value As String)
        Me._ownerAddress = value
    End Sub

    Public Function GetDiscountFlag() As Integer
        Return Me._discountFlag
    End Function

    Public Sub SetDiscountFlag(ByVal value As Integer)
        Me._discountFlag = value
    End Sub

    Public Function GetLineId() As Integer
        Return Me._lineId
    End Function

    ''' <summary>
    ''' Also changes the text of the three grid queries, since PopulateDetailGrid concatenates
    ''' _lineId into them, and selects the text FinalizeInvoice uses.
    ''' </summary>
    Public Sub SetLineId(ByVal value As Integer)
        Me._lineId = value
    End Sub

    Public Function GetBatchNumber() As Integer
        Return Me._batchNumber
    End Function

    ''' <summary>
    ''' A value of zero or less makes ProcessLineItems do nothing.
    ''' </summary>
    Public Sub SetBatchNumber(ByVal value As Integer)
        Me._batchNumber = value
    End Sub

    Public Function GetParentId() As Integer
        Return Me._parentId
    End Function

    Public Sub SetParentId(ByVal value As Integer)
        Me._parentId = value
    End Sub

    Public Function GetSequenceNumber() As Integer
        Return Me._sequenceNumber
    End Function

    Public Sub SetSequenceNumber(ByVal value As Integer)
        Me._sequenceNumber = value
    End Sub

    Public Function GetComment() As String
        Return Me._comment
    End Function

    Public Sub SetComment(ByVal value As String)
        Me._comment = value
    End Sub

    Public Function GetRate() As Integer
        Return Me._rate
    End Function

    Public Sub SetRate(ByVal value As Integer)
        Me._rate = value
    End Sub

    Public Function GetCustomerId() As Integer
        Return Me._customerId
    End Function

    ''' <summary>
    ''' Zero or less sends SaveInvoice and SaveInvoiceRevision to their first command text, and zero
    ''' also drops the id parameter.
    ''' </summary>
    Public Sub SetCustomerId(ByVal value As Integer)
        Me._customerId = value
    End Sub

    Public Function GetInvoiceId() As Integer
        Return Me._invoiceId
    End Function

    Public Sub SetInvoiceId(ByVal value As Integer)
        Me._invoiceId = value
    End Sub

    Public Function GetStatusCode() As Integer
        Return Me._statusCode
    End Function

    Public Sub SetStatusCode(ByVal value As Integer)
        Me._statusCode = value
    End Sub

    Public Function GetCategory() As String
        Return Me._category
    End Function

    Public Sub SetCategory(ByVal value As String)
        Me._category = value
    End Sub

    Public Function GetTitle() As String
        Return Me._title
    End Function

    Public Sub SetTitle(ByVal value As String)
        Me._title = value
    End Sub

    Public Function GetDescription() As String
        Return Me._description
    End Function

    Public Sub SetDescription(ByVal value As String)
        Me._description = value
    End Sub

    Public Function GetNotes() As String
        Return Me._notes
    End Function

    Public Sub SetNotes(ByVal value As String)
        Me._notes = value
    End Sub

    Public Function GetReferenceCode() As String
        Return Me._referenceCode
    End Function

    ''' <summary>
    ''' FinalizeInvoice escapes this value and concatenates it into its texts; the other methods
    ''' pass it as a parameter.
    ''' </summary>
    Public Sub SetReferenceCode(ByVal value As String)
        Me._referenceCode = value
    End Sub

    Public Function GetTotalAmount() As Integer
        Return Me._totalAmount
    End Function

    Public Sub SetTotalAmount(ByVal value As Integer)
        Me._totalAmount = value
    End Sub

    Public Function GetFlags() As Byte
        Return Me._flags
    End Function

    ''' <summary>
    ''' The Byte type limits this to 0 to 255.
    ''' </summary>
    Public Sub SetFlags(ByVal value As Byte)
        Me._flags = value
    End Sub

#End Region

End Class
