' Shows and stores the structure of a named process in a grid. BuildProcessGrid binds a query
' result straight to a grid. RefreshProcessGrid fills a grid row by row from LoadProcessTable, and
' in write mode adds amounts from LoadProcessDetails for the names that TryLoadProcessNames finds.
' SaveProcessRecords reads the grid's hidden key cells and quantity cell back and inserts them in
' one SQL transaction, after it clears the earlier records of the same process name. Set
' ProcessName and Mode before these calls, because the queries and parameters read the fields
' directly. Failures go to AppState.HandleError rather than up to the caller.
Imports ZALDETIA.Libraries.Processes
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit

Public Class ProcessGridManager


    ''' <summary>
    ''' Prefixed to every location string passed to AppState.HandleError, so each logged error names
    ''' this class and the failing member.
    ''' </summary>
    Private mClassName As String = Resources2.StringTable.GetString2(37716) 'Class name for error messages
    ''' <summary>
    ''' Key of the saved records: SaveProcessRecords clears and inserts under it, and
    ''' DeleteProcessRecord deletes by it.
    ''' </summary>
    Private mProcessName As String      'From Modifies
    ''' <summary>
    ''' Concatenated as a number into the BuildProcessGrid query text, once in each process section.
    ''' </summary>
    Private mMode As Integer     'From Modifies
    ''' <summary>
    ''' Replaced by a new instance at the start of every SaveProcessRecords call, so no cost lookup
    ''' state carries over between saves.
    ''' </summary>
    Private mCostCalculator As PaymentRecord7          'Cost calculation object

    ''' <summary>
    ''' Read only when BuildProcessGrid builds its query, so changing it later does not affect a
    ''' grid that is already filled.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return mMode
        End Get
        Set(ByVal value As Integer)
            mMode = value
        End Set
    End Property

    ''' <summary>
    ''' Used both as a parameter value and, with single quotes doubled, inside the literal text of
    ''' the clearing statement in SaveProcessRecords.
    ''' </summary>
    Public Property ProcessName() As String
        Get
            Return mProcessName
        End Get
        Set(ByVal value As String)
            mProcessName = value
        End Set
    End Property

    ''' <summary>
    ''' This function fills a datagridview (Grid) with the production structure of the 
    ''' modifies process finished goods according to the modifies number (NumeroModificado)
    ''' and the number of the modified by process (NumeroModificadoPor), bool branch (Sucursal bool)
    ''' </summary>
    ''' <param name="Grid">Datagridview to fill</param>
    ''' <param name="NumeroModificado">Modifies Number</param>
    ''' <param name="NumeroModificaPor">Related Modifies Number</param>
    ''' <param name="Sucursal">Branch Consulting bool</param>
    ''' <remarks></remarks>
    Public Sub BuildProcessGrid(ByRef Grid As KryptonDataGridView, ByVal NumeroModificado As Integer, ByVal NumeroModificaPor As Integer, ByVal Sucursal As Boolean)
        Dim SQLQuery As String = ""  'SQL String Query
        Dim RIT As String  ' RST NumberString
        Dim RIN As Integer    'Value read from the database
        Dim RiT2 As String = "" 'Additional String
        Try
            ' RIT is a fixed string-table fragment spliced into the query several times, once per
            ' role in each process section.
            RIT = Resources2.StringTable.GetString2(37720)
            ' Only a positive related number adds an extra condition. RIN comes from a scalar
            ' query, and Val turns an empty or non-numeric result into 0. For 0 or -1, RiT2 stays
            ' empty and the sections below get no extra filter.
            If NumeroModificaPor > 0 Then
                RIN = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(37724) & NumeroModificaPor & Resources2.StringTable.GetString2(37728)))
                RiT2 = Resources2.StringTable.GetString2(37732) & RIN & Resources2.StringTable.GetString2(37736)
            End If
            'SQL Creation Master Process
            If Sucursal = False Then
                ' Both numbers at -1 put the production and PnR sections first. Otherwise SQLQuery
                ' is still empty here, and the concatenation that follows starts the query itself.
                If NumeroModificado = -1 And NumeroModificaPor = -1 Then
                    SQLQuery = Resources2.StringTable.GetString2(37740) & Val(gEnumProcess.Produccion) & Resources2.StringTable.GetString2(37744) & RIT &
                        Resources2.StringTable.GetString2(37748) & RIT & Resources2.StringTable.GetString2(37752) & mMode &
                        Resources2.StringTable.GetString2(37756) & Val(gEnumProcess.PnR) & Resources2.StringTable.GetString2(37760) & RIT &
                        Resources2.StringTable.GetString2(37764) & RIT & Resources2.StringTable.GetString2(37768) & mMode &
                        Resources2.StringTable.GetString2(37772)
                End If
                ' The Modifica and ModificadoPor sections are always part of the local query. Each
                ' one is filtered by mMode and by the optional RiT2 condition.
                SQLQuery = SQLQuery & Resources2.StringTable.GetString2(37776) & Val(gEnumProcess.Modifica) & Resources2.StringTable.GetString2(37780) & RIT &
                    Resources2.StringTable.GetString2(37784) & RIT & Resources2.StringTable.GetString2(37788) & mMode &
                    Resources2.StringTable.GetString2(37792) & RiT2 & Resources2.StringTable.GetString2(37796) & Val(gEnumProcess.ModificadoPor) &
                    Resources2.StringTable.GetString2(37800) & RIT & Resources2.StringTable.GetString2(37804) & RIT &
                    Resources2.StringTable.GetString2(37808) & mMode & Resources2.StringTable.GetString2(37812) & RiT2 &
                    Resources2.StringTable.GetString2(37816)
            Else
                ' Branch queries use only the Modifica section, with the same mode and RiT2
                ' filters.
                SQLQuery = Resources2.StringTable.GetString2(37820) & Val(gEnumProcess.Modifica) & Resources2.StringTable.GetString2(37824) & RIT &
                    Resources2.StringTable.GetString2(37828) & RIT & Resources2.StringTable.GetString2(37832) & mMode &
                    Resources2.StringTable.GetString2(37836) & RiT2 & Resources2.StringTable.GetString2(37840)
            End If
            ' The code below indexes columns 0 to 9 by position, so the query must return them in
            ' that order. If there are fewer, the lookup throws and the catch reports it. Cells 0,
            ' 2, 3, 4 and 9 are the ones SaveProcessRecords reads back.
            DatabaseModule.BindGridFromQuery(SQLQuery, Grid, False)
            With Grid
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(9).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
                ' The column 5 header has a string-table token replaced by the application name.
                ' The other headers come from Localizer with a text id and a string-table
                ' fallback.
                .Columns(5).HeaderText = Replace(Resources2.StringTable.GetString2(37844), Resources2.StringTable.GetString2(37848), AppState.AppName)
                .Columns(6).HeaderText = Localizer.GetText(33, Resources2.StringTable.GetString2(37852))
                .Columns(7).HeaderText = Localizer.GetText(34, Resources2.StringTable.GetString2(37856))
                .Columns(8).HeaderText = Localizer.GetText(35, Resources2.StringTable.GetString2(37860))
                .Columns(9).HeaderText = Localizer.GetText(36, Resources2.StringTable.GetString2(37864))
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' All numeric columns share the AppState.AmountFormat format, which is the same
                    ' format RefreshProcessGrid uses for the values it writes.
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                .Columns(6).Width = 110
                .Columns(7).Width = 110
                .Columns(8).Width = 110
                .Columns(9).Width = 110
                ' Column 5 gets its width from SalesHelpers.CalculateGridRemainingWidth after the
                ' four numeric columns are fixed at 110.
                .Columns(5).Width = SalesHelpers.CalculateGridRemainingWidth(Grid, 5, 11)
            End With
        Catch ex As Exception
            ' Any failure, including a missing column index, is logged and leaves the grid in
            ' whatever state the binding reached.
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37868), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' This funtion saves / Insert the modified by - modifies records
    ''' </summary>
    ''' <param name="Grid">Datagridview With Data</param>
    ''' <param name="Cantidad">The quantity to relate at the process Quantity</param>
    ''' <param name="Sucursal">Shows if the process analisis if from other branch bool or local</param>
    ''' <returns>bool</returns>
    ''' <remarks></remarks>
    Public Function SaveProcessRecords(ByVal Grid As KryptonDataGridView, ByVal Cantidad As Double, ByVal PE As Integer, ByVal Sucursal As Boolean) As Boolean
        Dim RIF As Integer = 0 'Row index
        Dim RNumeroModificadoPor As Integer 'proceso padre modificado por 'From Data Grid
        Dim RNumeroModificado As Integer 'proceso modificado 'From Data Grid
        Dim RProceso As Integer 'Process 'From Data Grid
        Dim RIC As Double ' Proceso Padre Cantidad 'From Data Grid
        Dim CMD As SqlClient.SqlCommand 'SQL Command
        Dim SQLQuery As String = ""  'SQL String Query
        Dim MessageString As String = "" ' Message String
        ' A new calculator for each save, used only for the cost check on qualifying rows.
        mCostCalculator = New PaymentRecord7  'Creates Object to Calculate Cost
        Dim RDKostoModifica As String = ""
        Dim RDKostoPadre As String = ""
        Dim RMostrarError As String = "" 'Description to show
        CMD = Nothing
        ' Stays 0 on local saves, so the insert stores DBNull for that column. On branch saves it
        ' is read again from cell 2 for each row.
        Dim RPE As Integer = 0
        Try
            CMD = New SqlClient.SqlCommand
            ' The clearing step and the inserts run in one transaction, which Finally rolls back
            ' unless the save ends in a commit, so a stopped save keeps the previous records. It is
            ' begun in SQL, so the cost lookup's own commands on this connection still run in it.
            DatabaseModule.ExecuteCommand("BEGIN TRANSACTION")
            'Clears the previous data
            DatabaseModule.ExecuteCommand(Resources2.StringTable.GetString2(37872) & Replace(mProcessName, "'", "''") & Resources2.StringTable.GetString2(37876))
            'SQL Process
            For RIF = 0 To Grid.RowCount - 1
                ' Hidden cells hold the keys placed there by the grid-filling methods. Val turns
                ' empty or non-numeric text into 0 instead of failing.
                RNumeroModificado = Val(Grid.Rows(RIF).Cells(0).Value) ' Numero Modificado
                RNumeroModificadoPor = Val(Grid.Rows(RIF).Cells(3).Value)  ' Numero Modifado Por
                RProceso = Val(Grid.Rows(RIF).Cells(4).Value) 'Process
                RIC = Val(Grid.Rows(RIF).Cells(9).Value) ' Cantidad standard 
                ' On a branch save, CInt raises an error for cell text that is not a number. That
                ' ends the save through the catch and the rollback. The quantity is negated, so 5
                ' is stored as -5.
                If Sucursal = True Then
                    RPE = CInt(Grid.Rows(RIF).Cells(2).Value)
                    RIC = -1 * RIC
                End If
                ' The cost check applies only when PE is positive and the modified number is
                ' exactly 3. It also needs a parent number and a positive quantity, so branch
                ' rows, whose quantities were negated, skip it: 5 becomes -5 and fails RIC > 0.
                If PE > 0 And RNumeroModificado = 3 Then
                    RMostrarError = Grid.Rows(RIF).Cells(5).Value
                    If RNumeroModificadoPor > 0 And RIC > 0 Then
                        ' LoadFirstMatch fills the two cost strings by reference. True jumps to
                        ' the insert. False falls through to the warning, which reports those two
                        ' values for this row.
                        If mCostCalculator.LoadFirstMatch(RDKostoModifica, RDKostoPadre, RNumeroModificadoPor, 0, 0, Nothing) Then GoTo LnSigArr

                        ' The warning joins the row's description from cell 5 with both cost
                        ' values. A token in it is then replaced with the application name.
                        MessageString = Localizer.GetText(37, Resources2.StringTable.GetString2(37880)) & RMostrarError & Resources2.StringTable.GetString2(37884) & Localizer.GetText(38, Resources2.StringTable.GetString2(37888)) & RDKostoModifica & Resources2.StringTable.GetString2(37892) & Localizer.GetText(39, Resources2.StringTable.GetString2(37896)) & RDKostoPadre & Resources2.StringTable.GetString2(37900)
                        MessageString = Replace(MessageString, Resources2.StringTable.GetString2(37904), AppState.AppName)
                        zaldetiaMsgBox.Show(MessageString, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Stopping here rolls back the clearing step and the rows inserted before
                        ' this one, so the process keeps its previous records.
                        Exit Function
                    End If
                End If
' Rows with quantity 0 are not stored. That includes empty cells, since Val gives 0, and rows left
' at the 0 that RefreshProcessGrid writes in write mode.
LnSigArr:       If RIC <> 0 Then
                    ' One command object is reused for every row. Clearing its parameters each
                    ' time makes each insert carry only this row's six values.
                    SQLQuery = Resources2.StringTable.GetString2(37908)
                    With CMD
                        .CommandText = SQLQuery
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        With .Parameters
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(37912), RNumeroModificado)
                            .AddWithValue(Resources2.StringTable.GetString2(37916), RNumeroModificadoPor)
                            .AddWithValue(Resources2.StringTable.GetString2(37920), RProceso)
                            .AddWithValue(Resources2.StringTable.GetString2(37924), RIC)
                            ' Any RPE of 0 or less is stored as a database null rather than a
                            ' number.
                            .AddWithValue(Resources2.StringTable.GetString2(37928), IIf(RPE <= 0, DBNull.Value, RPE))
                            .AddWithValue(Resources2.StringTable.GetString2(37932), mProcessName)
                        End With
                        .ExecuteNonQuery()
                    End With
                End If
            Next
            ' The return value is whatever ExecuteCommand reports for the commit. Only a True here
            ' keeps Finally from rolling back.
            SaveProcessRecords = DatabaseModule.ExecuteCommand("COMMIT TRANSACTION")
        Catch exB As SqlClient.SqlException
            ' SQL errors are logged together with the insert text that was in use.
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37936), exB.Message, SQLQuery)
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37940), ex.Message, "")
        Finally
            ' A rollback runs whenever the function has not returned True: after an exception,
            ' after the early Exit Function, or when the commit reports False. The @@TRANCOUNT
            ' test skips it when no transaction is open.
            If Not SaveProcessRecords Then DatabaseModule.ExecuteCommand("IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION")
            If Not CMD Is Nothing Then CMD = Nothing 'destroy Object
        End Try
    End Function
    ''' <summary>
    ''' Deletes the records stored under mProcessName with a single parameterized command. It runs
    ''' outside any transaction, so the deletion stands as soon as the command completes.
    ''' </summary>
    Public Sub DeleteProcessRecord()
        Dim SQLQuery As String = "" 'string Query SQL
        Dim CMD As SqlClient.SqlCommand = Nothing ' Creates Sql Command Object
        Try
            SQLQuery = Resources2.StringTable.GetString2(37944)
            CMD = New SqlClient.SqlCommand
            With CMD
                .CommandText = SQLQuery
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(37948), mProcessName)
                .ExecuteNonQuery()
            End With
        Catch exB As SqlClient.SqlException
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37952), exB.Message, SQLQuery)
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37956), ex.Message, "")
        Finally
            If Not CMD Is Nothing Then CMD = Nothing 'destroy Object
        End Try
    End Sub


    ''' <summary>
    ''' Builds the description of the modified process
    ''' </summary>
    ''' <param name="RNumeroModificado">Proceso Modificado</param>
    ''' <param name="DescripcionModifica">Returned description</param>
    ''' <remarks></remarks>
    Private Sub GetModifiedDescription(ByVal RNumeroModificado As Integer, ByRef DescripcionModifica As String)
        Dim RT As String = "" ' string Table retrive Information 
        Try
            ' The text is built from string-table pieces, a fixed -1, the application name and the
            ' modified number, and goes back through the ByRef argument. If this line fails, the
            ' argument keeps the value the caller passed.
            DescripcionModifica = Resources2.StringTable.GetString2(37960) & -1 & Resources2.StringTable.GetString2(37964) & AppState.AppName & Resources2.StringTable.GetString2(37968) & RNumeroModificado & Resources2.StringTable.GetString2(37972)
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(37976), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the process structure table
    ''' </summary>
    ''' <param name="Numero">Parte Modificado</param>
    ''' <remarks></remarks>
    Public Function LoadProcessTable(ByVal Numero As Integer) As DataTable
        Dim DAdapter As SqlClient.SqlDataAdapter = Nothing 'Data Adapter
        Dim READER As SqlClient.SqlDataReader = Nothing 'Data Reader
        Dim DtTSource As DataTable = Nothing 'DataTable Received
        Dim SQLQuery As String = ""  'SQL String Query   
        Try
            ' The query is built from five string-table fragments. It takes the part number and
            ' the three process kinds as parameters, so none of these values is concatenated into
            ' the text.
            SQLQuery = Resources2.StringTable.GetString2(37980)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(37984)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(37988)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(37992)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(37996)
            DAdapter = New SqlClient.SqlDataAdapter
            DAdapter.SelectCommand = New SqlClient.SqlCommand
            With DAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38000), Numero)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38004), gEnumProcess.Produccion)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38008), gEnumProcess.PnR)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38012), gEnumProcess.Modifica)
                .CommandType = CommandType.Text
                .CommandText = SQLQuery
                .Connection = AppState.DbConnection
                ' Allows up to 180 seconds instead of the default command timeout.
                .CommandTimeout = 180
            End With
            DtTSource = New DataTable
            DAdapter.Fill(DtTSource)
            ' Returns the filled table, or Nothing after an error, so callers must test for
            ' Nothing. Clearing DtTSource in Finally does not affect the reference already
            ' returned.
            Return DtTSource
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(38016), ex.Message, SQLQuery)
            Return Nothing
        Finally
            DAdapter = Nothing
            DtTSource = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Verifies if the Numero have rows WhereUsed
    ''' </summary>
    ''' <param name="Numero">Parte to be verified</param>
    ''' <param name="Que">String NumberRow to be verified</param>
    ''' <returns></returns>
    ''' <remarks>bool</remarks>
    Public Function TryLoadProcessNames(ByVal Numero As Integer, ByRef Que As String) As Boolean
        Dim CMD As SqlClient.SqlCommand = Nothing 'Sql Command
        Dim READER As SqlClient.SqlDataReader = Nothing 'Data Reader
        Dim SQLQuery As String = ""  'SQL String Query
        Dim Tiene As Boolean = False
        Try
            ' Returns True only when the query yields rows. Que is then rebuilt as the names
            ' joined by a string-table separator: rows A and B give A, the separator, then B. With
            ' no rows or on an error, it returns False and Que keeps its old value.
            SQLQuery = Resources2.StringTable.GetString2(38020)
            CMD = New SqlClient.SqlCommand
            With CMD
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38024), Numero)
                .CommandType = CommandType.Text
                .CommandText = SQLQuery
                .Connection = AppState.DbConnection
                READER = .ExecuteReader
            End With
            If READER.HasRows = True Then
                Tiene = True
                Que = ""
                Do While READER.Read
                    ' The separator is added only before the second and later names, so there is
                    ' none at the start or the end.
                    If Que <> "" Then Que = Que & Resources2.StringTable.GetString2(38028) 'Separator
                    Que = Que & READER.Item(Resources2.StringTable.GetString2(38032))
                Loop
            End If
            READER.Close()
            TryLoadProcessNames = Tiene
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(38036), ex.Message, SQLQuery)
        Finally
            ' Closes a reader left open by an exception, since an open reader can block later
            ' commands on the shared AppState connection.
            If Not IsNothing(READER) Then
                If Not READER.IsClosed Then READER.Close()
                READER = Nothing
            End If
            CMD = Nothing ' Object Reference
        End Try
    End Function
    ''' <summary>
    ''' Get Where Used
    ''' </summary>
    ''' <param name="Numero">number string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadProcessDetails(ByVal Numero As String) As DataTable
        Dim DAdapter As SqlClient.SqlDataAdapter = Nothing 'Data Adapter
        Dim DtTSource As DataTable = Nothing 'DataTable Received
        Dim SQLQuery As String = ""  'SQL String Query        
        Dim vArray As Object
        Dim Cadena As String = ""
        Try
            ' The query text has a placeholder for a list of parameter names. A single value binds
            ' directly instead, and the placeholder is not replaced.
            SQLQuery = Resources2.StringTable.GetString2(38040)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(38044)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(38048)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(38052)
            SQLQuery = SQLQuery & Resources2.StringTable.GetString2(38056)
            DAdapter = New SqlClient.SqlDataAdapter
            DAdapter.SelectCommand = New SqlClient.SqlCommand
            With DAdapter.SelectCommand
                .Parameters.Clear()
                ' Input containing the string-table marker is split into items. Each item gets a
                ' numbered parameter (suffix 0, 1 and so on), and the placeholder is replaced by
                ' those parameter names joined with a separator, so every value is bound rather
                ' than concatenated.
                If Numero.Contains(Resources2.StringTable.GetString2(38060)) Then
                    vArray = Split(Numero, Resources2.StringTable.GetString2(38064))
                    For I As Integer = 0 To UBound(vArray)
                        If Cadena <> "" Then Cadena &= Resources2.StringTable.GetString2(38068) 'Separator
                        Cadena &= Resources2.StringTable.GetString2(38072) & I 'Component parameter
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(38076) & I, vArray(I)) 'Component parameter
                    Next
                    SQLQuery = SQLQuery.Replace(Resources2.StringTable.GetString2(38080), Cadena)
                Else
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(38084), Numero)
                End If
                ' The three process kinds are bound on both paths, the same as in
                ' LoadProcessTable.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38088), gEnumProcess.Produccion)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38092), gEnumProcess.PnR)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(38096), gEnumProcess.Modifica)
                .CommandType = CommandType.Text
                .CommandText = SQLQuery
                .Connection = AppState.DbConnection
                .CommandTimeout = 180
            End With
            DtTSource = New DataTable
            DAdapter.Fill(DtTSource)
            Return DtTSource
        Catch ex As Exception
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(38100), ex.Message, SQLQuery)
            Return Nothing
        Finally
            DAdapter = Nothing
            DtTSource = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This subRutine gets the data of the modifies by object process
    ''' </summary>
    ''' <param name="Grid">Datagridview to be filled</param>
    ''' <param name="NumeroModificado">Process Modified</param>
    ''' <param name="Dataenabled">Permission to wirte</param>
    ''' <remarks></remarks>
    Public Sub RefreshProcessGrid(ByRef Grid As KryptonDataGridView, ByVal NumeroModificado As Integer, ByVal Dataenabled As Boolean)
        Dim DT As DataTable = Nothing 'Complementary Data
        Dim DtD As DataTable = Nothing 'Return values
        Dim RR As Integer 'DataVariable To Fill the Grid
        Dim ResStr As String = "" ' Response String Number 
        Dim SkipU As Integer = 0 'Index of the added row
        Dim DaD As DataRow   'Actual Row from DataTable
        Dim RO As Integer    'Index Counter
        Dim RM As Integer ' Index Counter
        Try
            ' If DT is Nothing, the merge is skipped and the grid is still rebuilt below, but with
            ' no rows.
            DT = LoadProcessTable(NumeroModificado)  'Getting Data
            If Not DT Is Nothing Then
            If DT.Rows.Count > 0 Then
                ' Amounts are merged only in write mode, and only when related names exist and
                ' their details load.
                If Dataenabled Then ' If the table in write Mode
                    If TryLoadProcessNames(NumeroModificado, ResStr) Then
                        DtD = LoadProcessDetails(ResStr)
                        If Not DtD Is Nothing Then
                            ' Each detail row goes to the first DT row that matches on both key
                            ' columns. Exit For stops there, so a detail row adds to one row at
                            ' most, and detail rows with no match are ignored.
                            For RO = 0 To DtD.Rows.Count - 1 '
                                For RM = 0 To DT.Rows.Count - 1
                                    DaD = DT.Rows(RM)
                                    If DaD(Resources2.StringTable.GetString2(38104)) = DtD.Rows(RO).Item(Resources2.StringTable.GetString2(38108)) And DaD(Resources2.StringTable.GetString2(38112)) = DtD.Rows(RO).Item(Resources2.StringTable.GetString2(38116)) Then
                                        ' Values are summed and stored as formatted text. For
                                        ' example, 2.5 already on the row plus 1.5 from the detail
                                        ' becomes 4 in the AppState.AmountFormat format.
                                        DaD(Resources2.StringTable.GetString2(38120)) = Format(Val(DaD(Resources2.StringTable.GetString2(38124))) + Val(DtD.Rows(RO).Item(Resources2.StringTable.GetString2(38128))), AppState.AmountFormat)
                                        DT.AcceptChanges() 'Refresing data
                                        Exit For 'End loop of DT.Rows.Count
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
            End If
            End If
            With Grid
                ' The data source is cleared first because a bound grid's rows cannot be cleared
                ' by code. This lets a grid once filled by BuildProcessGrid be refilled here.
                .DataSource = Nothing 'Clears Info  
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .Rows.Clear()
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White 'Sets Datagridview background Color
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                ' Ten unbound columns follow the BuildProcessGrid layout, so SaveProcessRecords
                ' reads the same cell positions from either grid. Unlike that layout, column 6 is
                ' hidden here.
                .ColumnCount = 10
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(6).Visible = False
                .Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(9).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(5).HeaderText = Replace(Resources2.StringTable.GetString2(38132), Resources2.StringTable.GetString2(38136), AppState.AppName)
                .Columns(6).HeaderText = Localizer.GetText(33, Resources2.StringTable.GetString2(38140))
                .Columns(7).HeaderText = Localizer.GetText(34, Resources2.StringTable.GetString2(38144))
                .Columns(8).HeaderText = Localizer.GetText(35, Resources2.StringTable.GetString2(38148))
                .Columns(9).HeaderText = Localizer.GetText(36, Resources2.StringTable.GetString2(38152))
                ' Columns 5, 7 and 8 are read-only, which leaves quantity column 9 editable.
                .Columns(5).ReadOnly = True
                .Columns(8).ReadOnly = True
                .Columns(7).ReadOnly = True
                ' Column 8 is shown only in write mode.
                .Columns(8).Visible = Dataenabled
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                ' With DT Nothing, the upper bound is 0 - 1 = -1, so the loop body never runs.
                For RR = 0 To If(DT Is Nothing, 0, DT.Rows.Count) - 1
                    DaD = DT.Rows(RR) ' Obtener un rengon 
                    ' In write mode, only rows whose checked value is above 0 are added. Read mode
                    ' adds every row. Or evaluates both sides, so Val runs even when Dataenabled
                    ' is False.
                    If Val(DaD(Resources2.StringTable.GetString2(38156))) > 0 Or Not Dataenabled Then ' Valido
                        ' The row count before Add is the index of the row about to be added.
                        SkipU = Grid.Rows.Count
                        .Rows.Add() 'Adds New Row
                        With Grid.Rows(SkipU)
                            .Cells(3).Value = DaD(Resources2.StringTable.GetString2(38160))
                            .Cells(0).Value = DaD(Resources2.StringTable.GetString2(38164))
                            .Cells(1).Value = DaD(Resources2.StringTable.GetString2(38168))
                            .Cells(2).Value = DaD(Resources2.StringTable.GetString2(38172))
                            .Cells(4).Value = DaD(Resources2.StringTable.GetString2(38176))
                            .Cells(5).Value = DaD(Resources2.StringTable.GetString2(38180))
                            ' Amounts are stored as text already formatted with
                            ' AppState.AmountFormat, the same as the merged values above.
                            .Cells(8).Value = Format(Val(DaD(Resources2.StringTable.GetString2(38184))), AppState.AmountFormat)
                            .Cells(7).Value = Format(Val(DaD(Resources2.StringTable.GetString2(38188))), AppState.AmountFormat)
                            ' Read mode shows the stored quantity. Write mode starts every row at
                            ' 0, so SaveProcessRecords stores only rows where the user enters a
                            ' nonzero quantity.
                            If Not Dataenabled Then
                                .Cells(9).Value = Format(Val(DaD(Resources2.StringTable.GetString2(38192))), AppState.AmountFormat) ' Cantidad
                            Else
                                .Cells(9).Value = 0
                            End If
                        End With
                    End If
                Next
                .Columns(6).Width = 110
                .Columns(7).Width = 110
                .Columns(8).Width = 110
                .Columns(9).Width = 110
                .Columns(5).Width = SalesHelpers.CalculateGridRemainingWidth(Grid, 5, 11)
            End With
        Catch ex As Exception
            ' An error in any step, including the loads above, is logged, and the grid stays in
            ' whatever state it had reached.
            AppState.HandleError(mClassName & Resources2.StringTable.GetString2(38196), ex.Message, "")
        End Try
    End Sub
End Class
