' Reads and writes billing, unit and status data over the shared connection in
' AppState.DbConnection, and loads it into Windows Forms controls: a data grid, a tree view,
' navigator pages, dictionaries and collections. All SQL text, parameter names and column names
' are fetched from Resources2.StringTable.GetString2 by numeric id, so the statements themselves
' live outside this class. A key/value table is read once in New and served by GetSchemaValue. The
' customer, amount and enabled fields set through the accessors are sent by SavePaymentRecord, and
' the status counters only hold data after LoadStatusCounts has run. Failures are caught inside
' the methods and, except in GetCurrentPeriodId's connection check, passed to AppState.HandleError
' with mvarMeName as prefix, so callers get default or partly filled results rather than
' exceptions.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Public Class BillingRepository
    ''' <summary>
    ''' Prefix for the context string that every catch block passes to AppState.HandleError, so
    ''' reported errors can be traced to this class. Like any field initializer it is read from the
    ''' string table before the body of New runs, so it is already set when the constructor's own
    ''' catch uses it.
    ''' </summary>
    Private mvarMeName As String = Resources2.StringTable.GetString2(41632)

    ''' <summary>
    ''' Key/value table filled once in New and given a one-column primary key so Analizar_Esquema
    ''' can use Rows.Find. Guardar_Esquema writes only to the database and never touches this table,
    ''' so a value stored through SetSchemaValue is not seen by GetSchemaValue until a new instance
    ''' loads the table again.
    ''' </summary>
    Private mvarSchema As DataTable
    ''' <summary>
    ''' Positional cell indexes into the grid's Columns collection, used by LoadUnitGrid and
    ''' FilterGridRows through Cells(index). They count every column, including the two unbound
    ''' image columns LoadUnitGrid inserts at positions 0 and 1, so any change to the column order
    ''' of the grid query changes which data each index reaches.
    ''' </summary>
    Private Const Vn = 0
    Private Const Vo = 1
    Private Const Vp = 2
    Private Const Vq = 3
    Private Const Vr = 4
    Private Const CO0 = 5
    Private Const CO1 = 6
    Private Const CO2 = 7
    Private Const CO3 = 8
    Private Const CO4 = 9
    Private Const CO5 = 10
    Private Const CO6 = 11
    Private Const CO7 = 12
    Private Const CO8 = 13
    Private Const CO9 = 14
    Private Const CO10 = 15
    Private Const CO11 = 16
    Private Const COZ = 17
    Private Const Y_POSICION = 18
    Private Const NML_COLOR = 19
    Private Const COM = 20
    Private Const COP = 21
    Private Const COQ = 22
    Private Const COB = 23
    Private Const COC = 24
    Private Const COD = 25
    Private Const COE = 26
    Private Const COF = 27
    Private Const COS = 28
    Private Const COT = 29
    Private Const COI = 30
    Private Const COJ = 31
    Private Const COK = 32
    Private Const COL = 33
    Private Const COR = 34
    Private Const COU = 35
    Private Const COX = 36

    '*** Variables a nivel de contexto
    Private mvarLastResultId As Integer = 0
    ''' <summary>
    ''' Scratch status shared by TryLoadUnitAmounts and LoadStatusCounts. Each of them overwrites it
    ''' with the status of every row it reads, so afterwards it holds the status of the last row
    ''' read; LoadStatusCounts also sets it to 0 before reading, so an empty result leaves 0 there.
    ''' </summary>
    Private mvarCurrentStatus As Integer = 0
    Private mvarPendingCount As Integer = 0
    Private mvarOverdueCount As Integer
    ''' <summary>
    ''' Loop index kept as a field, not a local, and shared by LoadUnitGrid and FilterGridRows.
    ''' After LoadUnitGrid's row loop completes it equals the grid's row count; after FilterGridRows
    ''' selects a row it is left at that row's index.
    ''' </summary>
    Private mvarRowIndex As Integer = 0
    Private mvarPreviousLevel1 As Integer = 0
    Private mvarPreviousLevel2 As Integer = 0
    ''' <summary>
    ''' The three node fields hold the brand, model and date nodes LoadCategoryTree is currently
    ''' filling. mvarDateNode outlives the loops and supplies the node selected at the end, which is
    ''' the last date node created.
    ''' </summary>
    Private mvarBrandNode As New TreeNode
    Private mvarModelNode As New TreeNode
    Private mvarDateNode As New TreeNode
    Private mvarLastDate As Date
    ''' <summary>
    ''' Per-status counters filled by LoadStatusCounts. Each one is the count column of the result
    ''' row carrying that status, copied as is, not a tally the code builds up itself.
    ''' </summary>
    Private mvarStatusOneCount As Integer
    Private mvarStatusTwoCount As Integer
    Private mvarStatusFourCount As Integer
    Private mvarStatusThreeCount As Integer
    Private mvarStatusFiveCount As Integer
    Private mvarStatusSixCount As Integer
    Private mvarTotalCount As Integer
    Private mvarStatusSevenCount As Integer
    ''' <summary>
    ''' mvarIsEnabled, the two amounts and the two customer strings are set through the accessors
    ''' and sent as parameters on every SavePaymentRecord call, whatever the operation. Nothing
    ''' resets them between calls, so values set for one record are sent again with the next unless
    ''' the caller changes them first.
    ''' </summary>
    Private mvarIsEnabled As Boolean
    Private mvarAmountDue As Double
    Private mvarAmountPaid As Double
    Private mvarCustomerName As String
    Private mvarCustomerNote As String

#Region "Propiedades"
    ''' <summary>
    ''' Counter accessors: each getter returns what the most recent LoadStatusCounts call stored,
    ''' and each setter only changes the field, which the next LoadStatusCounts call overwrites.
    ''' </summary>
    Public Function GetStatusOneCount() As Integer
        Return mvarStatusOneCount
    End Function

    Public Sub SetStatusOneCount(ByVal value As Integer)
        mvarStatusOneCount = value
    End Sub

    Public Function GetStatusTwoCount() As Integer
        Return mvarStatusTwoCount
    End Function

    Public Sub SetStatusTwoCount(ByVal value As Integer)
        mvarStatusTwoCount = value
    End Sub

    Public Function GetStatusFourCount() As Integer
        Return mvarStatusFourCount
    End Function

    Public Sub SetStatusFourCount(ByVal value As Integer)
        mvarStatusFourCount = value
    End Sub

    Public Function GetStatusFiveCount() As Integer
        Return mvarStatusFiveCount
    End Function

    Public Sub SetStatusFiveCount(ByVal value As Integer)
        mvarStatusFiveCount = value
    End Sub

    Public Function GetStatusSixCount() As Integer
        Return mvarStatusSixCount
    End Function

    Public Sub SetStatusSixCount(ByVal value As Integer)
        mvarStatusSixCount = value
    End Sub

    ''' <summary>
    ''' Set to 0 by every LoadStatusCounts call that gets past ExecuteReader, and recomputed only
    ''' when that call's query returns rows.
    ''' </summary>
    Public Function GetTotalCount() As Integer
        Return mvarTotalCount
    End Function

    Public Sub SetTotalCount(ByVal value As Integer)
        mvarTotalCount = value
    End Sub

    Public Function GetStatusSevenCount() As Integer
        Return mvarStatusSevenCount
    End Function

    Public Sub SetStatusSevenCount(ByVal value As Integer)
        mvarStatusSevenCount = value
    End Sub

    Public Function GetOverdueCount() As Integer
        Return mvarOverdueCount
    End Function

    Public Sub SetOverdueCount(ByVal value As Integer)
        mvarOverdueCount = value
    End Sub

    ''' <summary>
    ''' Reads only the in-memory table loaded in New and never queries the database; a missing key
    ''' or a failed lookup yields an empty string.
    ''' </summary>
    Public Function GetSchemaValue(ByVal vntIndexKey As String) As Object
        Return Analizar_Esquema(vntIndexKey)
    End Function

    ''' <summary>
    ''' Writes the pair to the database through Guardar_Esquema's two-step write; the return of that
    ''' write is not reported to the caller.
    ''' </summary>
    Public Sub SetSchemaValue(ByVal vntIndexKey As String, ByVal vData As Object)
        Guardar_Esquema(vntIndexKey, vData)
    End Sub

    ''' <summary>
    ''' Holds what LoadLastResultId last read, or 0 if no call has found a row yet, because the
    ''' field starts at 0 and is never reset.
    ''' </summary>
    Public Function GetLastResultId() As Integer
        Return mvarLastResultId
    End Function

    Public Sub SetLastResultId(ByVal value As Integer)
        mvarLastResultId = value
    End Sub

    Public Function GetPendingCount() As Integer
        Return mvarPendingCount
    End Function

    Public Sub SetPendingCount(ByVal value As Integer)
        mvarPendingCount = value
    End Sub

    Public Function GetIsEnabled() As Boolean
        Return mvarIsEnabled
    End Function

    Public Sub SetIsEnabled(ByVal value As Boolean)
        mvarIsEnabled = value
    End Sub

    Public Function GetAmountDue() As Double
        Return mvarAmountDue
    End Function

    Public Sub SetAmountDue(ByVal value As Double)
        mvarAmountDue = value
    End Sub

    Public Function GetAmountPaid() As Double
        Return mvarAmountPaid
    End Function

    Public Sub SetAmountPaid(ByVal value As Double)
        mvarAmountPaid = value
    End Sub

    Public Function GetCustomerName() As String
        Return mvarCustomerName
    End Function

    Public Sub SetCustomerName(ByVal value As String)
        mvarCustomerName = value
    End Sub

    Public Function GetCustomerNote() As String
        Return mvarCustomerNote
    End Function

    Public Sub SetCustomerNote(ByVal value As String)
        mvarCustomerNote = value
    End Sub
#End Region
    ''' <summary>
    ''' Runs the schema query, fills mvarSchema and makes one of its columns the primary key so
    ''' lookups by key work. If anything fails, the catch reports it and leaves mvarSchema either
    ''' Nothing or a table without a primary key; later Rows.Find calls on it then throw, and
    ''' Analizar_Esquema turns that into an empty string.
    ''' </summary>
    Public Sub New()
        '*** Cargar esquema
        Dim strSQL As String = ""
        ' DataTable.PrimaryKey takes an array of columns; a one-element array gives a
        ' single-column key.
        Dim columns(0) As DataColumn
        Dim mysqlda As SqlDataAdapter = Nothing

        Try

            strSQL = Resources2.StringTable.GetString2(41636)
            mvarSchema = New DataTable
            mysqlda = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)

            mysqlda.Fill(mvarSchema)
            ' Fill leaves AppState.DbConnection in the state it found it, and disposing the
            ' adapter does not close the shared connection, so later methods keep using it.
            mysqlda.Dispose()

            '*** Esquema de la tabla
            columns(0) = mvarSchema.Columns(Resources2.StringTable.GetString2(41640))
            mvarSchema.PrimaryKey = columns

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41644), ex.Message, "")

        Finally
            If mysqlda IsNot Nothing Then mysqlda = Nothing
        End Try

    End Sub
#Region "Metodos y Funciones"

    ''' <summary>
    ''' Executes one of three stored procedures chosen by Operacion, sending a timestamp, the id for
    ''' that operation, the fields set through the accessors, CN_ID, Fecha and context values from
    ''' AppState, then inspects an output value. Operacion 1 and 2 also send Ultimo; 3 sends only
    ''' ID_Contador. Any other Operacion leaves CommandText empty, so ExecuteNonQuery throws and the
    ''' general catch reports it. The caller gets no return value in any case.
    ''' </summary>
    Public Sub SavePaymentRecord(ByVal ID_Contador As Integer, ByVal CN_ID As Integer, ByVal Fecha As Date, ByVal Operacion As Integer, Optional ByVal Ultimo As Boolean = True)

        Dim cmdCO As SqlClient.SqlCommand

        Try

            cmdCO = New SqlClient.SqlCommand

            With cmdCO
                ' Each operation has its own procedure name; the parameter block below must match
                ' the chosen procedure, which is why the same three-way test appears again there.
                If Operacion = 1 Then
                    .CommandText = Resources2.StringTable.GetString2(41648)
                ElseIf Operacion = 2 Then
                    .CommandText = Resources2.StringTable.GetString2(41652)
                ElseIf Operacion = 3 Then
                    .CommandText = Resources2.StringTable.GetString2(41656)
                End If
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(41660), AppSettings.ShowParameters)

                    Dim vlFecha As Date
                    ' The timestamp goes through text and back. Now is formatted with
                    ' AppState.dateFormat and AppState.ShortTimePattern, the parts are joined, and the
                    ' result is converted to Date under the current culture. If the culture cannot
                    ' parse that text, the conversion throws and nothing is executed.
                    vlFecha = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(41664) & Format(Now, AppState.ShortTimePattern)
                    ' The parsed time is passed through AppState.ApplyTimeOffset; this affects
                    ' only the timestamp parameter, not Fecha, which is sent separately.
                    vlFecha = AppState.ApplyTimeOffset(vlFecha)

                    ' The value is text, not a Date: FormatDate's rendering of the adjusted date,
                    ' a separator, then the time in AppState.TimeDisplayFormat. The stored
                    ' procedure therefore receives a string whose layout depends on those AppState
                    ' formats.
                    .AddWithValue(Resources2.StringTable.GetString2(41668), DateFormatting.FormatDate(CStr(vlFecha), False, True, True) & Resources2.StringTable.GetString2(41672) & Format(vlFecha, AppState.TimeDisplayFormat))

                    ' ID_Contador goes under a different parameter name for each operation, so the
                    ' three procedures do not have to share a signature; Ultimo is only sent where
                    ' the procedure is the first or second.
                    If Operacion = 1 Then
                        .AddWithValue(Resources2.StringTable.GetString2(41676), ID_Contador)
                        .AddWithValue(Resources2.StringTable.GetString2(41680), Ultimo)
                    ElseIf Operacion = 2 Then
                        .AddWithValue(Resources2.StringTable.GetString2(41684), ID_Contador)
                        .AddWithValue(Resources2.StringTable.GetString2(41688), Ultimo)
                    ElseIf Operacion = 3 Then
                        .AddWithValue(Resources2.StringTable.GetString2(41692), ID_Contador)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(41696), mvarIsEnabled)
                    .AddWithValue(Resources2.StringTable.GetString2(41700), mvarCustomerName)
                    .AddWithValue(Resources2.StringTable.GetString2(41704), mvarAmountDue)
                    .AddWithValue(Resources2.StringTable.GetString2(41708), mvarAmountPaid)
                    .AddWithValue(Resources2.StringTable.GetString2(41712), mvarCustomerNote)
                    .AddWithValue(Resources2.StringTable.GetString2(41716), CN_ID)
                    .AddWithValue(Resources2.StringTable.GetString2(41720), AppState.ClientModuleId)
                    ' Fecha travels as FormatDate text like the other dates in this class, so its
                    ' layout is decided by DateFormatting and not by the parameter type.
                    .AddWithValue(Resources2.StringTable.GetString2(41724), DateFormatting.FormatDate(CStr(Fecha), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(41728), AppState.ShiftId)
                    ' Declared as Output with a starting value of 0; after ExecuteNonQuery its
                    ' value is whatever the procedure set.
                    .AddWithValue(Resources2.StringTable.GetString2(41732), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' A nonzero result is reported through HandleError with the value of another
                ' parameter appended; no exception reaches the caller, so the only trace of this
                ' outcome is the error report.
                If .Parameters(Resources2.StringTable.GetString2(41736)).Value <> 0 Then
                    AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41740), Resources2.StringTable.GetString2(41744) & .Parameters(Resources2.StringTable.GetString2(41748)).Value, "")
                End If

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41752), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41756), ex.Message, "")

        Finally
            cmdCO = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Looks Clave up through the primary key set in New and returns one column of the matching row
    ''' as Object. A missing key returns an empty string, and so does any exception after it is
    ''' reported. Because the value is returned unconverted, a DBNull stored in the column comes
    ''' back as DBNull, not as an empty string.
    ''' </summary>
    Private Function Analizar_Esquema(ByVal Clave As String) As Object

        Dim objRow As DataRow

        Try
            objRow = mvarSchema.Rows.Find(Clave)

            If Not objRow Is Nothing Then
                Analizar_Esquema = objRow(Resources2.StringTable.GetString2(41760))
            Else
                Analizar_Esquema = ""
            End If

        Catch objex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41764), objex.Message, "")
            Analizar_Esquema = ""
        Finally
            objRow = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Runs a first parameterised statement with the key and the value; only when it reports zero
    ''' affected rows is a second statement run with the same two values. ExecuteNonQuery returns -1
    ''' when the server does not report a row count, for example under SET NOCOUNT ON, and -1 is not
    ''' 0, so in that case the second statement is skipped.
    ''' </summary>
    Private Sub Guardar_Esquema(ByVal strClave As String, ByVal vptNewvalor As Object)

        Dim cmdCO As SqlClient.SqlCommand
        Dim retorno As Integer = 0
        Dim strSQL As String = ""

        Try

            cmdCO = New SqlClient.SqlCommand()

            With cmdCO
                strSQL = Resources2.StringTable.GetString2(41768)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(41772), strClave)
                    .AddWithValue(Resources2.StringTable.GetString2(41776), vptNewvalor)
                End With

                retorno = .ExecuteNonQuery()

                If retorno = 0 Then
                    strSQL = Resources2.StringTable.GetString2(41780)
                    ' The same command object is reused for the second statement; its parameters
                    ' are cleared and added again so the names can differ from the first
                    ' statement's.
                    .CommandText = strSQL
                    .Connection = AppState.DbConnection

                    With .Parameters
                        .Clear()
                        .AddWithValue(Resources2.StringTable.GetString2(41784), strClave)
                        .AddWithValue(Resources2.StringTable.GetString2(41788), vptNewvalor)
                    End With
                    .ExecuteNonQuery()
                End If
            End With

        Catch objsqlex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41792), objsqlex.Message, "")

        Catch objex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(41796), objex.Message, "")

        Finally
            cmdCO = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds Of_Grid from a query assembled at run time, then fills extra cells of each row from
    ''' side tables chosen by the unit status in column COT. The order is: build filter fragments
    ''' from a configuration query, get the column list from FiltrarUnidades, fill and bind the
    ''' grid, load tblTot, co and objEstatus with their detail tables, then walk the grid rows.
    ''' ES_ID, CR_ID_LST and CATEGORY_PAYMENT_ID_LST are written into the SQL text; CR_ID_LST above
    ''' 0 filters on that id, 0 adds a fixed fragment, and a negative value adds no CR filter.
    ''' </summary>
    Public Sub LoadUnitGrid(ByVal ES_ID As Integer, ByVal CR_ID_LST As Integer, ByVal Of_Grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal CATEGORY_PAYMENT_ID_LST As Integer)

        Dim store As New KeyValueStore
        Dim mysqlda As SqlDataAdapter
        Dim mydataset As DataSet
        Dim cmdUNIDAD As SqlCommand
        Dim myreader As SqlDataReader = Nothing
        Dim tblTot As DataTable = Nothing
        Dim co As DataTable = Nothing
        Dim objEstatus As DataTable = Nothing
        Dim dtbCumplimientos As DataTable
        Dim dtbUnidadesU_C As DataTable
        Dim cr As DataTable
        Dim dtbUnidadesCR As DataTable
        Dim par As DataColumn() = New DataColumn(0) {}

        Dim sqlConsCR_Unidades As String = ""
        Dim where_Committees_Units As String = ""
        Dim where_Units As String = ""

        ' Query pieces reused in the tblTot and co statements below; keeping them in variables
        ' lets the same pieces appear twice in one statement when AppState.IsPrinterReady adds a
        ' second part.
        Dim str_Select As String = Resources2.StringTable.GetString2(41800)
        Dim str_From As String = Resources2.StringTable.GetString2(41804)
        Dim str_Join As String = Resources2.StringTable.GetString2(41808)
        Dim str_Where1 As String = Resources2.StringTable.GetString2(41812)
        Dim str_Where2 As String = Resources2.StringTable.GetString2(41816)
        Dim str_OrderBy As String = Resources2.StringTable.GetString2(41820)
        Dim strWhereModelo As String = Resources2.StringTable.GetString2(41824)
        Dim strWhereclas As String = Resources2.StringTable.GetString2(41828)
        Dim strWhereTiposEventos As String = Resources2.StringTable.GetString2(41832)

        Dim rowUnidad As DataRow
        Dim dblValExtra As Double
        Dim indUnidad As Integer
        Dim indCumpl As Integer

        Try

            sqlConsCR_Unidades = Resources2.StringTable.GetString2(41836)
            cmdUNIDAD = New SqlClient.SqlCommand
            With cmdUNIDAD
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlConsCR_Unidades
                .Parameters.Clear()
                ' The literals 12 and 17 are sent as parameters; the Select Case below acts only
                ' on codes 12 to 17.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(41840), 12)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(41844), 17)
                myreader = .ExecuteReader()
            End With
            If myreader.HasRows Then
                Do While myreader.Read()
                    ' Only rows whose flag column is True contribute. The separator is added
                    ' before the code is checked, so it sits between fragments; a flagged row
                    ' whose code is not listed still adds a separator without a fragment.
                    If myreader(Resources2.StringTable.GetString2(41848)) = True Then
                        If where_Committees_Units <> "" Then
                            where_Committees_Units &= Resources2.StringTable.GetString2(41852)
                        End If
                        Select Case CInt(myreader(Resources2.StringTable.GetString2(41856)))
                            Case 12
                                where_Committees_Units &= Resources2.StringTable.GetString2(41860)
                            Case 13
                                where_Committees_Units &= Resources2.StringTable.GetString2(41864)
                            Case 14
                                where_Committees_Units &= Resources2.StringTable.GetString2(41868)
                            Case 16
                                where_Committees_Units &= Resources2.StringTable.GetString2(41872)
                            Case 15
                                where_Committees_Units &= Resources2.StringTable.GetString2(41876)
                            Case 17
                                ' Code 17 both sets where_Units and adds the same text to
                                ' where_Committees_Units; where_Units is kept apart so it can get
                                ' its own trimming below.
                                where_Units = Resources2.StringTable.GetString2(41880)
                                where_Committees_Units &= where_Units
                        End Select
                    End If
                Loop
            End If
            myreader.Close()

            ' No flagged rows gives a default fragment. Otherwise, unless the text equals one
            ' fixed value, two placeholders are replaced with AppState.MessageTokenOne and
            ' AppState.AppName.
            If where_Committees_Units = "" Then
                where_Committees_Units = Resources2.StringTable.GetString2(41884)
            Else
                If where_Committees_Units <> Resources2.StringTable.GetString2(41888) Then
                    where_Committees_Units = Replace(where_Committees_Units, Resources2.StringTable.GetString2(41892), AppState.MessageTokenOne)
                    where_Committees_Units = Replace(where_Committees_Units, Resources2.StringTable.GetString2(41896), AppState.AppName)
                    ' Keeps characters 1 to Len-12 and from Len-4 to the end, cutting the seven
                    ' characters at positions Len-11 to Len-5. For a 30-character string that
                    ' keeps 1-18 and 26-30, 23 characters in all. A string shorter than 12
                    ' characters gives Mid a negative length, which throws and is reported by the
                    ' general catch.
                    where_Committees_Units = Mid(where_Committees_Units, 1, Len(where_Committees_Units) - 12) & Mid(where_Committees_Units, Len(where_Committees_Units) - 4)
                End If
            End If
            ' When code 17 was seen, the AppName placeholder is replaced in where_Committees_Units
            ' once more and where_Units gets the same seven-character cut; otherwise where_Units
            ' takes a default fragment.
            If where_Units = "" Then
                where_Units = Resources2.StringTable.GetString2(41900)
            Else
                where_Committees_Units = Replace(where_Committees_Units, Resources2.StringTable.GetString2(41904), AppState.AppName)
                where_Units = Mid(where_Units, 1, Len(where_Units) - 12) & Mid(where_Units, Len(where_Units) - 4)
            End If

            ' FiltrarUnidades overwrites sqlConsCR_Unidades with the start of the grid query, a
            ' column list built from another configuration query; every filter below is appended
            ' to that text.
            FiltrarUnidades(sqlConsCR_Unidades, False)

            sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41908) & ES_ID & Resources2.StringTable.GetString2(41912)
            sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41916)
            If CR_ID_LST > 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41920) & CR_ID_LST & Resources2.StringTable.GetString2(41924)
            ElseIf CR_ID_LST = 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41928)
            End If
            ' CATEGORY_PAYMENT_ID_LST of 0 puts the literal 9 into the text in its place; any
            ' other value, negative ones included, is written in as given.
            If CATEGORY_PAYMENT_ID_LST = 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41932) & 9 & Resources2.StringTable.GetString2(41936)
            Else
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41940) & CATEGORY_PAYMENT_ID_LST & Resources2.StringTable.GetString2(41944)
            End If

            ' With AppState.IsPrinterReady the statement gets a second part built the same way,
            ' with FiltrarUnidades in its True mode and the same ES_ID, CR and category filters,
            ' so both parts select under matching conditions.
            If AppState.IsPrinterReady Then
                Dim strWhere As String = String.Empty
                FiltrarUnidades(strWhere, True)
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41948) & strWhere & Resources2.StringTable.GetString2(41952) & ES_ID & Resources2.StringTable.GetString2(41956)
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41960)

                If CR_ID_LST > 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41964) & CR_ID_LST & Resources2.StringTable.GetString2(41968)
                ElseIf CR_ID_LST = 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41972)
                End If
                If CATEGORY_PAYMENT_ID_LST = 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41976) & 9 & Resources2.StringTable.GetString2(41980)
                Else
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41984) & CATEGORY_PAYMENT_ID_LST & Resources2.StringTable.GetString2(41988)
                End If
            End If
            sqlConsCR_Unidades &= Resources2.StringTable.GetString2(41992)

            mysqlda = New SqlDataAdapter
            ' Only the client module id and the formatted reference date are parameters; the ids
            ' above are already part of the text.
            mysqlda.SelectCommand = New SqlClient.SqlCommand(sqlConsCR_Unidades, AppState.DbConnection)
            With mysqlda.SelectCommand.Parameters
                .AddWithValue(Resources2.StringTable.GetString2(41996), AppState.ClientModuleId)
                .AddWithValue(Resources2.StringTable.GetString2(42000), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            End With

            mydataset = New DataSet


            '******************************************************************************************************
            '*** Cargar las unidades
            '******************************************************************************************************
            With Of_Grid

                ' IsNoneSelected is True while the grid is cleared and rebound and is set back to
                ' False afterwards; an exception in between skips that reset, so the flag stays
                ' True.
                AppState.IsNoneSelected = True

                .DataSource = Nothing
                ' Removing all columns drops the image columns and generated columns of an earlier
                ' call, so calling this method again does not stack columns.
                .Columns.Clear()

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = True
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                'Se crea una columna vacía para Alerta sin valor alguno
                .Columns.Insert(0, New DataGridViewImageColumn())
                .Columns.Item(0).Width = 25
                Dim columnIcoStatus As New DataGridViewImageColumn()
                columnIcoStatus.Image = Nothing
                .Columns.Insert(1, columnIcoStatus)

                mysqlda.Fill(mydataset, Resources2.StringTable.GetString2(42004))

                ' The grid binds to the dataset, and DataMember selects the table inside it; the
                ' two unbound image columns inserted above stay in the Columns collection beside
                ' the generated ones.
                .DataSource = mydataset
                .DataMember = Resources2.StringTable.GetString2(42008)

                Dim col As System.Windows.Forms.DataGridViewColumn
                ' Every column except index 0 becomes read-only, so only the first image column
                ' can take edits.
                For Each col In .Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next

            End With

            AppState.IsNoneSelected = False

            '******************************************************************************************************
            '*** Datatable para obtener les registros del grid and base de datos
            '******************************************************************************************************
            tblTot = New DataTable
            ' tblTot's statement is built from the shared pieces with a fixed piece before each;
            ' its CR filter and optional second part follow the same rules as the grid query.
            sqlConsCR_Unidades = Resources2.StringTable.GetString2(42012) & str_Select _
                & Resources2.StringTable.GetString2(42016) & str_From _
                & Resources2.StringTable.GetString2(42020) & str_Join _
                & Resources2.StringTable.GetString2(42024) & str_Where1 _
                & Resources2.StringTable.GetString2(42028) & str_Where2 _
                & Resources2.StringTable.GetString2(42032) & where_Committees_Units _
                & Resources2.StringTable.GetString2(42036) & strWhereModelo _
                & Resources2.StringTable.GetString2(42040) & strWhereclas _
                & Resources2.StringTable.GetString2(42044) & str_OrderBy _
                & Resources2.StringTable.GetString2(42048) & strWhereTiposEventos _
                & Resources2.StringTable.GetString2(42052)

            If CR_ID_LST > 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42056) & CR_ID_LST & Resources2.StringTable.GetString2(42060)
            ElseIf CR_ID_LST = 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42064)
            End If

            If AppState.IsPrinterReady Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42068) & str_Select _
                & Resources2.StringTable.GetString2(42072) & str_From _
                & Resources2.StringTable.GetString2(42076) & str_Join _
                & Resources2.StringTable.GetString2(42080) & str_Where1 _
                & Resources2.StringTable.GetString2(42084) & str_Where2 _
                & Resources2.StringTable.GetString2(42088) & where_Committees_Units _
                & Resources2.StringTable.GetString2(42092) & strWhereModelo _
                & Resources2.StringTable.GetString2(42096) & strWhereclas _
                & Resources2.StringTable.GetString2(42100) & str_OrderBy _
                & Resources2.StringTable.GetString2(42104) & strWhereTiposEventos _
                & Resources2.StringTable.GetString2(42108)

                If CR_ID_LST > 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42112) & CR_ID_LST & Resources2.StringTable.GetString2(42116)
                ElseIf CR_ID_LST = 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42120)
                End If
            End If

            cmdUNIDAD = New SqlClient.SqlCommand
            With cmdUNIDAD
                .CommandText = sqlConsCR_Unidades
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(42124), AppState.ClientModuleId)
                myreader = .ExecuteReader()
                tblTot.Load(myreader)
                ' tblTot is keyed on one column so the row loop can find a row with Rows.Find and
                ' the COJ cell value.
                par(0) = tblTot.Columns(Resources2.StringTable.GetString2(42128))
                tblTot.PrimaryKey = par

                '******************************************************************************************************
                '*** Datatable para obtener los cumplimientos de una unidad
                '******************************************************************************************************
                Dim sqlCumplimientos As String = ""
                Dim tmp As String = ""
                Dim adpCumplimientos As SqlDataAdapter

                ' Builds a separator-joined list from one column of every tblTot row. Each value
                ' is put in front of the list built so far, so the list comes out in reverse row
                ' order: rows holding 5 and then 8 give 8, separator, 5, separator.
                For indUnidad = 0 To tblTot.Rows.Count - 1
                    sqlCumplimientos = tblTot.Rows(indUnidad)(Resources2.StringTable.GetString2(42132)) & Resources2.StringTable.GetString2(42136) & sqlCumplimientos
                Next

                dtbCumplimientos = New DataTable
                dtbUnidadesU_C = New DataTable

                If sqlCumplimientos <> "" Then
                    ' Mid drops exactly one trailing character, so this relies on the separator
                    ' being one character. With no rows the list stays empty, both detail tables
                    ' stay empty, and the loops over them later run zero times.
                    sqlCumplimientos = Mid(sqlCumplimientos, 1, sqlCumplimientos.Length - 1)
                    ' The list is placed in the SQL text between two fixed pieces.
                    ' dtbCumplimientos gets a primary key and dtbUnidadesU_C does not; both are
                    ' scanned row by row in the grid loop.
                    tmp = Resources2.StringTable.GetString2(42140) & sqlCumplimientos & Resources2.StringTable.GetString2(42144)
                    adpCumplimientos = New SqlClient.SqlDataAdapter(tmp, AppState.DbConnection)
                    adpCumplimientos.Fill(dtbCumplimientos)
                    par(0) = dtbCumplimientos.Columns(Resources2.StringTable.GetString2(42148))
                    dtbCumplimientos.PrimaryKey = par

                    tmp = Resources2.StringTable.GetString2(42152) & sqlCumplimientos & Resources2.StringTable.GetString2(42156)
                    adpCumplimientos = New SqlClient.SqlDataAdapter(tmp, AppState.DbConnection)
                    adpCumplimientos.Fill(dtbUnidadesU_C)
                End If
            End With

            ' The reader must be closed before the next ExecuteReader on AppState.DbConnection,
            ' since a connection without multiple active result sets allows only one open reader
            ' at a time.
            If IsNothing(myreader) = False Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            cmdUNIDAD = Nothing

            '******************************************************************************************************
            '*** Consulta para obtener el archivo digial de la unidad
            '******************************************************************************************************
            co = New DataTable
            ' co is built exactly like tblTot, with its own fixed pieces between the shared ones,
            ' and serves the Consignacion rows.
            sqlConsCR_Unidades = Resources2.StringTable.GetString2(42160) & str_Select _
                & Resources2.StringTable.GetString2(42164) & str_From _
                & Resources2.StringTable.GetString2(42168) & str_Join _
                & Resources2.StringTable.GetString2(42172) & str_Where1 _
                & Resources2.StringTable.GetString2(42176) & str_Where2 _
                & Resources2.StringTable.GetString2(42180) & where_Committees_Units _
                & Resources2.StringTable.GetString2(42184) & strWhereModelo _
                & Resources2.StringTable.GetString2(42188) & strWhereclas _
                & Resources2.StringTable.GetString2(42192) & str_OrderBy _
                & Resources2.StringTable.GetString2(42196) & strWhereTiposEventos _
                & Resources2.StringTable.GetString2(42200)
            If CR_ID_LST > 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42204) & CR_ID_LST & Resources2.StringTable.GetString2(42208)
            ElseIf CR_ID_LST = 0 Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42212)
            End If

            If AppState.IsPrinterReady Then
                sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42216) & str_Select _
                & Resources2.StringTable.GetString2(42220) & str_From _
                & Resources2.StringTable.GetString2(42224) & str_Join _
                & Resources2.StringTable.GetString2(42228) & str_Where1 _
                & Resources2.StringTable.GetString2(42232) & str_Where2 _
                & Resources2.StringTable.GetString2(42236) & where_Committees_Units _
                & Resources2.StringTable.GetString2(42240) & strWhereModelo _
                & Resources2.StringTable.GetString2(42244) & strWhereclas _
                & Resources2.StringTable.GetString2(42248) & str_OrderBy _
                & Resources2.StringTable.GetString2(42252) & strWhereTiposEventos _
                & Resources2.StringTable.GetString2(42256)

                If CR_ID_LST > 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42260) & CR_ID_LST & Resources2.StringTable.GetString2(42264)
                ElseIf CR_ID_LST = 0 Then
                    sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42268)
                End If
            End If

            cmdUNIDAD = New SqlClient.SqlCommand
            With cmdUNIDAD
                .CommandText = sqlConsCR_Unidades
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(42272), AppState.ClientModuleId)
                myreader = .ExecuteReader()
                co.Load(myreader)

                ' co is keyed so Consignacion rows can find their row with the COK cell value.
                par(0) = co.Columns(Resources2.StringTable.GetString2(42276))
                co.PrimaryKey = par

                Dim columna As String = ""
                Dim sqlunidad As String = ""
                Dim adpUnidad As SqlDataAdapter

                Dim i As Integer
                ' Same reverse-order id list as for tblTot, trimmed by one character, feeding cr
                ' and dtbUnidadesCR.
                For i = 0 To co.Rows.Count - 1
                    columna = co.Rows(i)(Resources2.StringTable.GetString2(42280)) & Resources2.StringTable.GetString2(42284) & columna
                Next

                cr = New DataTable
                dtbUnidadesCR = New DataTable

                If columna <> "" Then
                    columna = Mid(columna, 1, columna.Length - 1)
                    sqlunidad = Resources2.StringTable.GetString2(42288) & columna & Resources2.StringTable.GetString2(42292)

                    adpUnidad = New SqlClient.SqlDataAdapter(sqlunidad, AppState.DbConnection)
                    adpUnidad.Fill(cr)

                    par(0) = cr.Columns(Resources2.StringTable.GetString2(42296))
                    cr.PrimaryKey = par

                    sqlunidad = Resources2.StringTable.GetString2(42300) & columna & Resources2.StringTable.GetString2(42304)
                    adpUnidad = New SqlClient.SqlDataAdapter(sqlunidad, AppState.DbConnection)
                    adpUnidad.Fill(dtbUnidadesCR)
                End If
            End With

            '******************************************************************************************************
            myreader.Close()
            cmdUNIDAD = Nothing

            '******************************************************************************************************
            '*** Datatable para obtener los signiificados de los estatus
            '******************************************************************************************************
            objEstatus = New DataTable

            ' The literal 6 is written into the text twice and the client module id is the only
            ' parameter. objEstatus gets no primary key and is scanned row by row in the Invetario
            ' branch.
            sqlConsCR_Unidades = Resources2.StringTable.GetString2(42308) & 6 & Resources2.StringTable.GetString2(42312)
            sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42316) & 6 & Resources2.StringTable.GetString2(42320)
            sqlConsCR_Unidades &= Resources2.StringTable.GetString2(42324)

            cmdUNIDAD = New SqlClient.SqlCommand

            With cmdUNIDAD
                .CommandText = sqlConsCR_Unidades
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(42328), AppState.ClientModuleId)
                myreader = .ExecuteReader()
                objEstatus.Load(myreader)
            End With
            cmdUNIDAD = Nothing

            myreader.Close()

            '******************************************************************************************************

            For mvarRowIndex = 0 To Of_Grid.RowCount - 1

                'Forzar que se pongan vacíos los campos
                If Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42332)).Value = 0 Then Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42336)).Value = DBNull.Value
                If Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42340)).Value = 0 Then Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42344)).Value = DBNull.Value
                If Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42348)).Value = 0 Then Of_Grid.Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42352)).Value = DBNull.Value

                ' rowUnidad is cleared for each grid row, so a match found for one row is never
                ' applied to the next.
                rowUnidad = Nothing

                ' The status in column COT chooses the side table: tblTot for the first four
                ' statuses, co for Consignacion, objEstatus for Invetario. Probada and every
                ' status not listed leave the row as the grid query returned it.
                Select Case Of_Grid.Rows(mvarRowIndex).Cells(COT).Value
                    Case gEnumUnitStatus.VentaProbada, gEnumUnitStatus.Recuperada, gEnumUnitStatus.Extraviada, gEnumUnitStatus.ProbadaPorProspecto
                        ' Looked up by the COJ cell; when no tblTot row has that key, the grid row
                        ' is left untouched.
                        rowUnidad = tblTot.Rows.Find(Of_Grid.Rows(mvarRowIndex).Cells(COJ).Value)

                        If Not rowUnidad Is Nothing Then

                            With Of_Grid
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42356)).Value = rowUnidad(Resources2.StringTable.GetString2(42360))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42364)).Value = rowUnidad(Resources2.StringTable.GetString2(42368))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42372)).Value = CDate(rowUnidad(Resources2.StringTable.GetString2(42376)))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42380)).Value = CDate(rowUnidad(Resources2.StringTable.GetString2(42384)))
                                ' Val turns text that does not start with a number into 0 before
                                ' it is formatted with AppState.AmountFormat.
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42388)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42392))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42396)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42400))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42404)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42408))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42412)).Value = rowUnidad(Resources2.StringTable.GetString2(42416))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42420)).Value = rowUnidad(Resources2.StringTable.GetString2(42424))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42428)).Value = rowUnidad(Resources2.StringTable.GetString2(42432))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42436)).Value = rowUnidad(Resources2.StringTable.GetString2(42440))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42444)).Value = rowUnidad(Resources2.StringTable.GetString2(42448))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42452)).Value = rowUnidad(Resources2.StringTable.GetString2(42456))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42460)).Value = rowUnidad(Resources2.StringTable.GetString2(42464))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42468)).Value = rowUnidad(Resources2.StringTable.GetString2(42472))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42476)).Value = rowUnidad(Resources2.StringTable.GetString2(42480))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42484)).Value = Format(rowUnidad(Resources2.StringTable.GetString2(42488)), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42492)).Value = rowUnidad(Resources2.StringTable.GetString2(42496))

                                ' COJ is converted to Integer implicitly. A value of 0 or less
                                ' skips the first detail table, but dtbUnidadesU_C below is still
                                ' scanned with that value.
                                Dim intPrecapturaEvento As Integer = Of_Grid.Rows(mvarRowIndex).Cells(COJ).Value
                                If intPrecapturaEvento > 0 Then
                                    ' The loop does not stop at a match, so with several matching
                                    ' rows the last one in dtbCumplimientos decides the cell
                                    ' contents.
                                    For indCumpl = 0 To dtbCumplimientos.Rows.Count - 1
                                        If dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42500)) = intPrecapturaEvento Then

                                            ' The type column chooses the text: 1 asks the payment
                                            ' gateway client for card data, 2 joins two columns
                                            ' with a separator, 3 copies one column; any other
                                            ' value writes nothing.
                                            dblValExtra = Val(dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42504)))

                                            If dblValExtra = 1 Then
                                                ' A new gateway client is created for each matching
                                                ' row with connection details and flags from
                                                ' AppState; GetPaymentID is called only when the id
                                                ' column is not DBNull, otherwise the cell is
                                                ' cleared.
                                                Dim PGWS As New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                                                Dim Payment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                                If dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42508)) IsNot DBNull.Value Then
                                                    Payment = PGWS.GetPaymentID(CInt(Val(dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42512)))), Nothing)
                                                    ' Only what SalesHelpers.GetTrailingCode returns for
                                                    ' the card number, expiry month and expiry year is
                                                    ' written, joined with separators.
                                                    .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42516)).Value = SalesHelpers.GetTrailingCode(Payment.CardNumber) & Resources2.StringTable.GetString2(42520) & SalesHelpers.GetTrailingCode(Payment.ExpMonth) & Resources2.StringTable.GetString2(42524) & SalesHelpers.GetTrailingCode(Payment.ExpYear)
                                                Else
                                                    .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42528)).Value = ""
                                                End If

                                            ElseIf dblValExtra = 2 Then
                                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42532)).Value = dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42536)) & Resources2.StringTable.GetString2(42540) & dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42544))
                                            ElseIf dblValExtra = 3 Then
                                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42548)).Value = dtbCumplimientos.Rows(indCumpl)(Resources2.StringTable.GetString2(42552))
                                            End If

                                        End If
                                    Next
                                End If

                                ' Scanned with the same event id even when it is 0 or less; again
                                ' the last matching row decides the cell.
                                For indCumpl = 0 To dtbUnidadesU_C.Rows.Count - 1
                                    If dtbUnidadesU_C.Rows(indCumpl)(Resources2.StringTable.GetString2(42556)) = intPrecapturaEvento Then
                                        .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42560)).Value = dtbUnidadesU_C.Rows(indCumpl)(Resources2.StringTable.GetString2(42564)) & Resources2.StringTable.GetString2(42568) & dtbUnidadesU_C.Rows(indCumpl)(Resources2.StringTable.GetString2(42572))
                                    End If
                                Next

                                ' When the printer flag is set and this row has a positive COL and
                                ' a COT other than 1, the first grid row with the same Vp and a
                                ' COL of 0 has its detail cells emptied and the search stops. It
                                ' can never be the current row, whose COL is positive.
                                If AppState.IsPrinterReady Then
                                    Dim intPedidoEvento As Integer = 0
                                    ' And, not AndAlso, so both Val calls run even when the first
                                    ' test fails; Val reads the leading number of the cell text,
                                    ' so empty text counts as 0.
                                    If Val(Of_Grid.Rows(mvarRowIndex).Cells(COL).Value) > 0 And Val(Of_Grid.Rows(mvarRowIndex).Cells(COT).Value) <> 1 Then
                                        intPedidoEvento = CInt(Of_Grid.Rows(mvarRowIndex).Cells(Vp).Value)

                                        ' indUnidad is free here because the id-list loop that
                                        ' used it has finished; mvarRowIndex keeps pointing at the
                                        ' row being processed.
                                        For indUnidad = 0 To Of_Grid.Rows.Count - 1
                                            If Val(Of_Grid.Rows(indUnidad).Cells(Vp).Value) = intPedidoEvento And Of_Grid.Rows(indUnidad).Cells(COL).Value = 0 Then
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42576)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42580)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42584)).Value = DBNull.Value
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42588)).Value = DBNull.Value
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42592)).Value = DBNull.Value
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42596)).Value = DBNull.Value
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42600)).Value = DBNull.Value
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42604)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42608)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42612)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42616)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42620)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42624)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42628)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42632)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42636)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42640)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42644)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42648)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42652)).Value = ""
                                                .Rows(indUnidad).Cells(Resources2.StringTable.GetString2(42656)).Value = ""
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If

                            End With

                        End If

                    ' No side table for this status; the row shows only what the grid query
                    ' returned.
                    Case gEnumUnitStatus.Probada

                    Case gEnumUnitStatus.Consignacion
                        ' Same pattern as the first branch, looked up in co by the COK cell.
                        rowUnidad = co.Rows.Find(Of_Grid.Rows(mvarRowIndex).Cells(COK).Value)
                        If Not rowUnidad Is Nothing Then
                            With Of_Grid
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42660)).Value = rowUnidad(Resources2.StringTable.GetString2(42664))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42668)).Value = rowUnidad(Resources2.StringTable.GetString2(42672))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42676)).Value = CDate(rowUnidad(Resources2.StringTable.GetString2(42680)))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42684)).Value = CDate(rowUnidad(Resources2.StringTable.GetString2(42688)))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42692)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42696))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42700)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42704))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42708)).Value = Format(Val(rowUnidad(Resources2.StringTable.GetString2(42712))), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42716)).Value = rowUnidad(Resources2.StringTable.GetString2(42720))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42724)).Value = rowUnidad(Resources2.StringTable.GetString2(42728))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42732)).Value = rowUnidad(Resources2.StringTable.GetString2(42736))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42740)).Value = rowUnidad(Resources2.StringTable.GetString2(42744))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42748)).Value = rowUnidad(Resources2.StringTable.GetString2(42752))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42756)).Value = rowUnidad(Resources2.StringTable.GetString2(42760))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42764)).Value = rowUnidad(Resources2.StringTable.GetString2(42768))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42772)).Value = rowUnidad(Resources2.StringTable.GetString2(42776))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42780)).Value = rowUnidad(Resources2.StringTable.GetString2(42784))
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42788)).Value = Format(rowUnidad(Resources2.StringTable.GetString2(42792)), AppState.AmountFormat)
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42796)).Value = rowUnidad(Resources2.StringTable.GetString2(42800))

                                ' The event id comes from COK here, and cr and dtbUnidadesCR play
                                ' the roles dtbCumplimientos and dtbUnidadesU_C play in the first
                                ' branch, with the same last-match-wins rule.
                                Dim intPrecapturaEvento As Integer = Of_Grid.Rows(mvarRowIndex).Cells(COK).Value
                                If intPrecapturaEvento > 0 Then
                                    For indCumpl = 0 To cr.Rows.Count - 1
                                        If cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42804)) = intPrecapturaEvento Then

                                            dblValExtra = Val(cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42808)))

                                            If dblValExtra = 1 Then
                                                Dim PGWS As New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                                                Dim Payment As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
                                                If cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42812)) IsNot DBNull.Value Then
                                                    Payment = PGWS.GetPaymentID(CInt(Val(cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42816)))), Nothing)
                                                    .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42820)).Value = SalesHelpers.GetTrailingCode(Payment.CardNumber) & Resources2.StringTable.GetString2(42824) & SalesHelpers.GetTrailingCode(Payment.ExpMonth) & Resources2.StringTable.GetString2(42828) & SalesHelpers.GetTrailingCode(Payment.ExpYear)
                                                Else
                                                    .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42832)).Value = ""
                                                End If
                                            ElseIf dblValExtra = 2 Then
                                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42836)).Value = cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42840)) & Resources2.StringTable.GetString2(42844) & cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42848))
                                            ElseIf dblValExtra = 3 Then
                                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42852)).Value = cr.Rows(indCumpl)(Resources2.StringTable.GetString2(42856))
                                            End If
                                        End If
                                    Next
                                End If

                                For indCumpl = 0 To dtbUnidadesCR.Rows.Count - 1
                                    If dtbUnidadesCR.Rows(indCumpl)(Resources2.StringTable.GetString2(42860)) = intPrecapturaEvento Then
                                        .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42864)).Value = dtbUnidadesCR.Rows(indCumpl)(Resources2.StringTable.GetString2(42868)) & Resources2.StringTable.GetString2(42872) & dtbUnidadesCR.Rows(indCumpl)(Resources2.StringTable.GetString2(42876))
                                    End If
                                Next

                            End With

                        End If

                    Case gEnumUnitStatus.Invetario
                        ' COL at or below 0 matches objEstatus rows on one column against Vp; a
                        ' positive COL matches another column against COL. Neither loop stops at a
                        ' match, so the last matching row supplies the single cell written below.
                        If Of_Grid.Rows(mvarRowIndex).Cells(COL).Value <= 0 Then
                            For indCumpl = 0 To objEstatus.Rows.Count - 1
                                If objEstatus.Rows(indCumpl)(Resources2.StringTable.GetString2(42880)) = Of_Grid.Rows(mvarRowIndex).Cells(Vp).Value Then
                                    rowUnidad = objEstatus.Rows(indCumpl)
                                End If
                            Next
                        Else
                            For indCumpl = 0 To objEstatus.Rows.Count - 1
                                If objEstatus.Rows(indCumpl)(Resources2.StringTable.GetString2(42884)) = Of_Grid.Rows(mvarRowIndex).Cells(COL).Value Then
                                    rowUnidad = objEstatus.Rows(indCumpl)
                                End If
                            Next
                        End If

                        ' No match leaves the cell as loaded.
                        If Not rowUnidad Is Nothing Then
                            With Of_Grid
                                .Rows(mvarRowIndex).Cells(Resources2.StringTable.GetString2(42888)).Value = rowUnidad(Resources2.StringTable.GetString2(42892))
                            End With
                        End If
                End Select
            Next

            '******************************************************************************************************
            myreader.Close()

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(42896), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(42900), ex.Message, "")
        Finally
            ' The grid keeps every cell written before a failure; only the local tables and
            ' adapter are dropped and the reader closed if still open.
            mysqlda = Nothing
            mydataset = Nothing
            tblTot = Nothing
            co = Nothing
            If IsNothing(myreader) = False Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Clears the three collections and refills them from one query: each row adds one item to each
    ''' collection, keyed by another column of that row. es_id_busquedad above 0 adds a filter
    ''' fragment and its parameter; 0 or less uses a different fragment with no parameter. A
    ''' repeated key makes Collection.Add throw, the catch reports it, and the collections keep the
    ''' items added before that row.
    ''' </summary>
    Public Sub LoadCollectionsByType(ByRef col0 As Collection, ByRef col3 As Collection, ByRef Col2 As Collection, ByVal cu_id As Integer, ByVal es_id_busquedad As Integer)

        Dim cmdD As SqlCommand
        Dim mydr As SqlDataReader = Nothing
        Dim strSQL As String = ""

        Try
            ' Cleared before the query runs, so after a failure the caller sees empty or partly
            ' filled collections, never the previous contents.
            Col2.Clear()
            col3.Clear()
            col0.Clear()

            cmdD = New SqlClient.SqlCommand
            strSQL = Resources2.StringTable.GetString2(42904)
            If es_id_busquedad > 0 Then
                strSQL &= Resources2.StringTable.GetString2(42908)
            Else
                strSQL &= Resources2.StringTable.GetString2(42912)
            End If
            strSQL &= Resources2.StringTable.GetString2(42916)

            With cmdD
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(42920), cu_id)
                    If es_id_busquedad > 0 Then
                        .AddWithValue(Resources2.StringTable.GetString2(42924), es_id_busquedad)
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(42928), AppState.ClientModuleId)
                End With

                mydr = .ExecuteReader

                If mydr.HasRows Then
                    Do While mydr.Read
                        col0.Add(mydr(Resources2.StringTable.GetString2(42932)), mydr(Resources2.StringTable.GetString2(42936)), Nothing, Nothing)
                        Col2.Add(mydr(Resources2.StringTable.GetString2(42940)), mydr(Resources2.StringTable.GetString2(42944)), Nothing, Nothing)
                        col3.Add(mydr(Resources2.StringTable.GetString2(42948)), mydr(Resources2.StringTable.GetString2(42952)), Nothing, Nothing)
                    Loop
                End If
            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(42956), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(42960), ex.Message, "")

        Finally
            If IsNothing(mydr) = False Then
                If Not mydr.IsClosed Then
                    mydr.Close()
                End If
                mydr = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Fills treeV with three levels, brand, model and date, from one query read once from start to
    ''' end. A new brand node starts when the brand column changes and a new model node when the
    ''' model changes, so the rows must arrive grouped by brand and then model; a brand that
    ''' reappears later gets a second node with the same key. NoSeleccion, loaded by
    ''' CargaTablaCalendarioEstatus, decides which models and dates get the marked images.
    ''' </summary>
    Public Sub LoadCategoryTree(ByVal treeV As System.Windows.Forms.TreeView, ByVal img As ImageList)

        Dim dataReader As SqlDataReader = Nothing
        Dim UnSelect As Boolean = False 'si encontro y se pudo seleccionar detiene el ciclo
        Dim sqlCmd As SqlCommand
        Dim NoSeleccion As New DataTable
        Dim Fecha As Date
        Dim TmpRegistro As DataRow
        Dim Modelo As String = ""
        Dim Marca As String = ""
        Dim strSQL As String = ""

        ' Cleared before the Try, so a load that fails leaves the tree empty or holding only the
        ' nodes added before the failure.
        treeV.Nodes.Clear()

        Try
            ' NoSeleccion stays without columns or key when its query returns no rows, which is
            ' why every Rows.Find below is guarded by a Rows.Count check.
            CargaTablaCalendarioEstatus(NoSeleccion)

            sqlCmd = New SqlClient.SqlCommand
            ' AppState.WorkingYear is written into the query text twice.
            strSQL = Resources2.StringTable.GetString2(42964) & CStr(AppState.WorkingYear) & Resources2.StringTable.GetString2(42968) _
                & CStr(AppState.WorkingYear) & Resources2.StringTable.GetString2(42972)

            With sqlCmd
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                .Parameters.Clear()

                dataReader = .ExecuteReader()

                If dataReader.HasRows Then
                    ' The first row is read here and every later Read happens at the bottom of the
                    ' date loop, so each loop always compares an already-read row against the node
                    ' it is filling.
                    dataReader.Read()

                    With treeV
                        .Nodes.Clear()
                        .ImageList = img

                        Do
                            'Llenado MARCA
                            Marca = CStr(dataReader(Resources2.StringTable.GetString2(42976)))
                            ' The brand value is both key and text of the node; its Tag is the
                            ' reference date as FormatDate text.
                            mvarBrandNode = .Nodes.Add(Marca, Marca)
                            mvarBrandNode.Tag = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                            mvarBrandNode.ImageIndex = 0

                            'mientras sea la misma marca
                            Do While Marca = dataReader(Resources2.StringTable.GetString2(43060))
                                'Llenado MODELO
                                Modelo = CStr(dataReader(Resources2.StringTable.GetString2(42980)))
                                ' The model key is the brand node's Name plus a separator plus the
                                ' model, so equal models under different brands get different
                                ' keys.
                                mvarModelNode = mvarBrandNode.Nodes.Add(mvarBrandNode.Name & Resources2.StringTable.GetString2(42984) & Modelo, Modelo)
                                mvarModelNode.Tag = dataReader(Resources2.StringTable.GetString2(42988))

                                TmpRegistro = Nothing
                                If NoSeleccion.Rows.Count > 0 Then
                                    ' A model found in NoSeleccion under its Tag joined with two
                                    ' fixed strings gets image 5, otherwise image 1; only models
                                    ' with image 1 get date children below.
                                    TmpRegistro = NoSeleccion.Rows.Find(mvarModelNode.Tag & Resources2.StringTable.GetString2(42992) & Resources2.StringTable.GetString2(42996))
                                End If

                                If TmpRegistro IsNot Nothing Then
                                    mvarModelNode.ImageIndex = 5
                                Else
                                    mvarModelNode.ImageIndex = 1
                                End If

                                If NoSeleccion.Rows.Count > 0 Then
                                    TmpRegistro = NoSeleccion.Rows.Find(mvarModelNode.Tag & Resources2.StringTable.GetString2(43000) & Resources2.StringTable.GetString2(43004))
                                End If

                                ' And evaluates both comparisons. The loop ends as soon as the
                                ' current row's model or brand differs; the model loop then
                                ' continues when only the model changed, and hands back to the
                                ' brand loop when the brand changed.
                                Do While Modelo = dataReader(Resources2.StringTable.GetString2(43052)) And Marca = dataReader(Resources2.StringTable.GetString2(43056))
                                    '-------------------------------------------------------------------------------------------------------
                                    Fecha = CDate(dataReader(Resources2.StringTable.GetString2(43008)))
                                    ' The first three letters of the current culture's day name
                                    ' for the row's date, such as Mon under an English culture; it
                                    ' goes into both the key and the text of the date node.
                                    Dim FechaTit As String = Mid(Globalization.DateTimeFormatInfo.CurrentInfo().DayNames(Fecha.DayOfWeek), 1, 3)

                                    If mvarModelNode.ImageIndex = 1 Then
                                        mvarDateNode = mvarModelNode.Nodes.Add(mvarModelNode.Name & Resources2.StringTable.GetString2(43012) & dataReader(Resources2.StringTable.GetString2(43016)) & Resources2.StringTable.GetString2(43020) & FechaTit, dataReader(Resources2.StringTable.GetString2(43024)) & Resources2.StringTable.GetString2(43028) & FechaTit)
                                        ' Weekday with Sunday as first day returns 1 to 7;
                                        ' subtracting 1 gives 0 to 6, the same numbering as
                                        ' DayOfWeek, used as the index into AppState.CodeSource. A
                                        ' Monday gives 2 - 1 = 1. When that entry equals a fixed
                                        ' string the node is painted red.
                                        If CStr(AppState.CodeSource(Weekday(CDate(dataReader(Resources2.StringTable.GetString2(43032))), FirstDayOfWeek.Sunday) - 1)) = Resources2.StringTable.GetString2(43036) Then
                                            mvarDateNode.ForeColor = Color.Red
                                        End If
                                        mvarDateNode.Tag = dataReader(Resources2.StringTable.GetString2(43040))
                                    End If
                                    '-------------------------------------------------------------------------------------------------------

                                    TmpRegistro = Nothing
                                    If NoSeleccion.Rows.Count > 0 Then
                                        ' A date found in NoSeleccion under its Tag joined with
                                        ' two fixed strings gets image 4, otherwise image 2.
                                        TmpRegistro = NoSeleccion.Rows.Find(mvarDateNode.Tag & Resources2.StringTable.GetString2(43044) & Resources2.StringTable.GetString2(43048))
                                    End If

                                    If TmpRegistro IsNot Nothing Then
                                        mvarDateNode.ImageIndex = 4
                                    Else
                                        mvarDateNode.ImageIndex = 2
                                    End If

                                    ' At the end of the data the flag is raised and the reader
                                    ' closed; each loop level checks UnSelect after its inner
                                    ' loop, so all three loops exit.
                                    If dataReader.Read() = False Then
                                        UnSelect = True
                                        sqlCmd = Nothing
                                        dataReader.Close()
                                        Exit Do
                                    End If
                                Loop

                                If UnSelect Then
                                    Exit Do
                                End If
                            Loop

                            If UnSelect Then
                                Exit Do
                            End If

                        Loop

                        ' The last date node created becomes the selected node, and image 3 is
                        ' used for whichever node is selected.
                        .SelectedNode = mvarDateNode
                        .SelectedImageIndex = 3
                        .EndUpdate()
                        .Refresh()
                        .Focus()
                    End With
                End If
            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43064), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43068), ex.Message, "")
        Finally
            If IsNothing(dataReader) = False Then
                If Not dataReader.IsClosed Then
                    dataReader.Close()
                End If
                dataReader = Nothing
            End If
            sqlCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all of the navigator's pages with one page per row of a query for CoId. A lookup
    ''' through DatabaseModule.QueryInt decides whether a prefix goes before the main text and sets
    ''' AppState.IsCloudReady accordingly; AppState.IsPrintPreview adds a clause containing
    ''' AppState.AppName. Pages are added in reader order, each with a Name, Text, a Tag from the
    ''' row, a white background and a tooltip.
    ''' </summary>
    Public Sub LoadNavigatorPages(ByRef tabEsquema As ComponentFactory.Krypton.Navigator.KryptonNavigator, ByVal CoId As Integer)

        Dim cmdPestana As SqlCommand
        Dim drPestana As SqlDataReader = Nothing

        Dim indice As Integer = 0
        Dim strSQL As String = ""

        Try

            ' CoId is written into the lookup's text; only a result above 1 switches to the
            ' prefixed form and sets the cloud flag.
            If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(43072), Resources2.StringTable.GetString2(43076) & CStr(CoId) & Resources2.StringTable.GetString2(43080)) > 1 Then
                strSQL = Resources2.StringTable.GetString2(43084)
                AppState.IsCloudReady = True
            Else
                AppState.IsCloudReady = False
            End If

            strSQL &= Resources2.StringTable.GetString2(43088)
            If AppState.IsPrintPreview Then
                strSQL &= Resources2.StringTable.GetString2(43092) & AppState.AppName & Resources2.StringTable.GetString2(43096)
            End If

            ' IsLoadingPages is True while pages are cleared and added; it is reset only on the
            ' success path, so an exception leaves it True.
            AppState.IsLoadingPages = True

            tabEsquema.Pages.Clear()

            cmdPestana = New SqlClient.SqlCommand
            With cmdPestana
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                ' asignamos el parametro id
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43100), CoId)

                drPestana = .ExecuteReader()
                Dim nv_page As ComponentFactory.Krypton.Navigator.KryptonPage

                ' leemos el resultado
                While drPestana.Read
                    nv_page = New ComponentFactory.Krypton.Navigator.KryptonPage
                    ' agregamos el nombre de la pagina a la descripcion
                    nv_page.Name = drPestana(Resources2.StringTable.GetString2(43104)).ToString
                    nv_page.Text = drPestana(Resources2.StringTable.GetString2(43108)).ToString

                    ' guardamos el numero de pagina
                    tabEsquema.Pages.Insert(indice, nv_page)
                    ' Reached through Pages(indice) right after the insert; since the pages were
                    ' cleared and are inserted from position 0 in sequence, indice always points
                    ' at the page just added.
                    tabEsquema.Pages(indice).Tag = drPestana(Resources2.StringTable.GetString2(43112))

                    ' seteamos el color
                    tabEsquema.Pages(indice).BackColor = Color.White
                    tabEsquema.Pages(indice).ToolTipBody = drPestana(Resources2.StringTable.GetString2(43116)).ToString

                    indice += 1
                End While
            End With

            AppState.IsLoadingPages = False

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43120), ex.Message, "")

        Finally
            If IsNothing(drPestana) = False Then
                If Not drPestana.IsClosed Then
                    drPestana.Close()
                End If
                drPestana = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Writes X, Y, height and width for pc_id in one parameterised statement. It returns True once
    ''' the statement runs, whether or not a row was changed, and False after any exception; for a
    ''' SqlException the statement text is also passed to HandleError.
    ''' </summary>
    Public Function SaveWindowLayout(ByVal pc_id As Integer, ByVal thumPos As Point, ByVal thumSize As Size) As Boolean

        Dim CmdPos As SqlCommand
        Dim strsql As String = ""

        Try

            CmdPos = New SqlClient.SqlCommand

            With CmdPos
                strsql = Resources2.StringTable.GetString2(43124)
                .CommandType = CommandType.Text
                .CommandText = strsql
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(43128), thumPos.X)
                    .AddWithValue(Resources2.StringTable.GetString2(43132), thumPos.Y)
                    .AddWithValue(Resources2.StringTable.GetString2(43136), thumSize.Height)
                    .AddWithValue(Resources2.StringTable.GetString2(43140), thumSize.Width)
                    .AddWithValue(Resources2.StringTable.GetString2(43144), pc_id)
                End With

                .ExecuteNonQuery()

            End With

            Return True

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43148), ex.Message, strsql)
            Return False

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43152), ex.Message, "")
            Return False

        Finally
            CmdPos = Nothing
        End Try

    End Function

    ''' <summary>
    ''' pc_id and es_id are written into the SQL text. Every row read overwrites mvarLastResultId,
    ''' so the last row wins; with no rows, or after an error, the field keeps its earlier value
    ''' rather than being reset.
    ''' </summary>
    Public Sub LoadLastResultId(ByVal pc_id As Integer, ByVal es_id As Integer)

        Dim cmdNiveles As SqlCommand
        Dim drNiveles As SqlDataReader = Nothing

        Dim strSQL As String = ""

        Try

            strSQL = Resources2.StringTable.GetString2(43156) & pc_id & Resources2.StringTable.GetString2(43160) & es_id & Resources2.StringTable.GetString2(43164)
            cmdNiveles = New SqlClient.SqlCommand

            With cmdNiveles
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                drNiveles = .ExecuteReader

                Do While drNiveles.Read
                    mvarLastResultId = CInt(drNiveles(Resources2.StringTable.GetString2(43168)))
                Loop

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43172), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43176), ex.Message, "")

        Finally

            If IsNothing(drNiveles) = False Then
                If Not drNiveles.IsClosed Then
                    drNiveles.Close()
                End If
                drNiveles = Nothing
            End If

            cmdNiveles = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Reads status rows for pc_id and the last business date and turns them into an owner id in
    ''' cu_id or es_id, replacing pc_id with a value looked up for that owner. For example a row
    ''' with status 3 and an id of 42 gives cu_id 42, es_id -1, and pc_id set to the lookup result
    ''' for 42. True means the query ran, not that an id was found.
    ''' </summary>
    Public Function TryLoadUnitAmounts(ByRef pc_id As Integer, ByRef cu_id As Integer, ByRef es_id As Integer) As Boolean
        Dim drBorrarEV As SqlDataReader = Nothing
        Dim cmdBorrarEV As SqlCommand
        Dim strSQL As String = ""

        Try
            ' Both outputs start at -1, which is what the caller gets when the query returns no
            ' rows.
            cu_id = -1
            es_id = -1

            cmdBorrarEV = New SqlClient.SqlCommand

            With cmdBorrarEV
                strSQL = Resources2.StringTable.GetString2(43180)
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43184), pc_id)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43188), DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True))

                drBorrarEV = .ExecuteReader

                Do While drBorrarEV.Read
                    mvarCurrentStatus = CInt(drBorrarEV(Resources2.StringTable.GetString2(43192)))

                    ' Statuses 2 to 5 take cu_id from the row (DBNull gives -1) and set es_id to
                    ' -1; status 7 does the reverse; every other status sets both to -1. Rows are
                    ' applied in order, so the last row decides cu_id and es_id, while pc_id keeps
                    ' the value set by the last row that had a positive id.
                    If mvarCurrentStatus = 2 Or mvarCurrentStatus = 3 Or mvarCurrentStatus = 5 Or mvarCurrentStatus = 4 Then
                        ' IIf evaluates both branches before choosing, so the column is read even
                        ' when it is DBNull; only the chosen value is converted by CInt.
                        cu_id = CInt(IIf(IsDBNull(drBorrarEV(Resources2.StringTable.GetString2(43196))), -1, drBorrarEV(Resources2.StringTable.GetString2(43200))))
                        es_id = -1

                        If cu_id > 0 Then
                            ' CInt of the lookup's text: an empty or non-numeric result throws,
                            ' the catch returns False, and the ByRef arguments keep whatever was
                            ' assigned before that point.
                            pc_id = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(43204) & CStr(cu_id) & Resources2.StringTable.GetString2(43208) & AppState.ClientModuleId & Resources2.StringTable.GetString2(43212)))
                        End If

                    ElseIf mvarCurrentStatus = 7 Then
                        cu_id = -1
                        es_id = CInt(IIf(IsDBNull(drBorrarEV(Resources2.StringTable.GetString2(43216))), -1, drBorrarEV(Resources2.StringTable.GetString2(43220))))

                        If es_id > 0 Then
                            pc_id = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(43224) & CStr(es_id) & Resources2.StringTable.GetString2(43228) & AppState.ClientModuleId & Resources2.StringTable.GetString2(43232)))
                        End If
                    Else
                        cu_id = -1
                        es_id = -1
                    End If
                Loop
                drBorrarEV.Close()
            End With

            Return True

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43236), ex.Message, "")
            Return False

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43240), ex.Message, "")
            Return False

        Finally
            If IsNothing(drBorrarEV) = False Then
                If Not drBorrarEV.IsClosed Then
                    drBorrarEV.Close()
                End If
                drBorrarEV = Nothing
            End If

            cmdBorrarEV = Nothing
        End Try

    End Function

    ''' <summary>
    ''' item 0, positive and negative each add their own fragment, and only a positive item is sent
    ''' as a parameter. The counters are zeroed only after ExecuteReader succeeds, so a failing
    ''' query leaves them at their old values, while a query with no rows leaves them at 0.
    ''' </summary>
    Public Sub LoadStatusCounts(ByVal co_id As Integer, ByVal item As Integer)

        Dim cmdSt As SqlCommand
        Dim dtw As SqlDataReader = Nothing
        Dim strSQL As String = ""

        Try

            strSQL = Resources2.StringTable.GetString2(43244)

            If item = 0 Then
                strSQL &= Resources2.StringTable.GetString2(43248)
            ElseIf item > 0 Then
                strSQL &= Resources2.StringTable.GetString2(43252)
            ElseIf item < 0 Then
                strSQL &= Resources2.StringTable.GetString2(43256)
            End If

            strSQL &= Resources2.StringTable.GetString2(43260)

            cmdSt = New SqlClient.SqlCommand()

            With cmdSt
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43264), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43268), co_id)

                If item > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43272), item)
                End If

                dtw = .ExecuteReader()

                mvarCurrentStatus = 0
                mvarStatusOneCount = 0
                mvarStatusTwoCount = 0
                mvarStatusFourCount = 0
                mvarStatusFiveCount = 0
                mvarStatusSixCount = 0
                mvarTotalCount = 0
                mvarStatusSevenCount = 0

                If dtw.HasRows Then
                    While dtw.Read
                        mvarCurrentStatus = CInt(dtw(Resources2.StringTable.GetString2(43276)))
                        ' One row per status: its count column is copied into that status's
                        ' counter. A repeated status overwrites the earlier value, and statuses
                        ' outside 1 to 7 are ignored.
                        Select Case mvarCurrentStatus
                            Case 1
                                mvarStatusOneCount = CInt(dtw(Resources2.StringTable.GetString2(43280)))

                            Case 2
                                mvarStatusTwoCount = CInt(dtw(Resources2.StringTable.GetString2(43284)))

                            Case 3
                                mvarStatusThreeCount = CInt(dtw(Resources2.StringTable.GetString2(43288)))

                            Case 4
                                mvarStatusFourCount = CInt(dtw(Resources2.StringTable.GetString2(43292)))

                            Case 5
                                mvarStatusFiveCount = CInt(dtw(Resources2.StringTable.GetString2(43296)))

                            Case 6
                                mvarStatusSixCount = CInt(dtw(Resources2.StringTable.GetString2(43300)))

                            Case 7
                                mvarStatusSevenCount = CInt(dtw(Resources2.StringTable.GetString2(43304)))
                        End Select
                    End While

                    mvarTotalCount = mvarStatusOneCount + mvarStatusTwoCount + mvarStatusFourCount + mvarStatusFiveCount + mvarStatusSixCount + mvarStatusSevenCount
                End If
            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43308), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43312), ex.Message, "")

        Finally
            If IsNothing(dtw) = False Then
                If Not dtw.IsClosed Then
                    dtw.Close()
                End If
                dtw = Nothing
            End If
            cmdSt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first row of a query for fechacapt and returns one column of it through
    ''' descripcion. A separator is appended and then the last character cut, so with a
    ''' one-character separator the result is the value alone: ABC plus separator gives ABC again.
    ''' No rows, or an error once the query has started, leave descripcion empty because it is
    ''' cleared before the query runs.
    ''' </summary>
    Public Sub BuildNameList(ByVal fechacapt As Date, ByRef descripcion As String)

        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader = Nothing

        Dim strsql As String = ""

        Try

            strsql = Resources2.StringTable.GetString2(43316)
            descripcion = ""
            cmd = New SqlClient.SqlCommand

            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strsql
                .Connection = AppState.DbConnection

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43320), DateFormatting.FormatDate(CStr(fechacapt), False, True, True))

                If dtr IsNot Nothing AndAlso dtr.IsClosed = False Then dtr.Close()

                dtr = .ExecuteReader

                If dtr.HasRows Then
                    dtr.Read()

                    descripcion = descripcion & dtr(Resources2.StringTable.GetString2(43324)) & Resources2.StringTable.GetString2(43328)

                    If Len(descripcion) > 0 Then
                        descripcion = Left(descripcion, Len(descripcion) - 1)
                    End If

                End If

                If dtr.IsClosed = False Then dtr.Close()

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43332), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43336), ex.Message, "")
        Finally
            If IsNothing(dtr) = False Then
                If Not dtr.IsClosed Then
                    dtr.Close()
                End If
                dtr = Nothing
            End If
            cmd = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Looks for a row holding this date text and strtexto, and runs a second statement with the
    ''' same two values only when the lookup returns no rows. Any exception is reported and nothing
    ''' is returned to the caller.
    ''' </summary>
    Public Sub SaveNameIfMissing(ByVal fechacaptu As Date, ByVal strtexto As String)

        Dim strsql As String = ""
        Dim strfecha As String = ""
        Dim exist As Boolean = False
        Dim cmd As New SqlClient.SqlCommand
        Dim dta As SqlDataReader = Nothing

        Try
            ' The date is formatted once and the same text is used in both statements, so the
            ' lookup and the write always work with the same value.
            strfecha = DateFormatting.FormatDate(CStr(fechacaptu), False, True, True)

            strsql = Resources2.StringTable.GetString2(43340)

            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strsql

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43344), strfecha)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43348), strtexto)

                dta = .ExecuteReader
                If dta.HasRows Then
                    exist = True
                Else
                    exist = False
                End If
            End With

            ' The reader must be closed before the command runs again on the same connection,
            ' which allows only one open reader.
            dta.Close()
            cmd.Parameters.Clear()

            If exist = False Then
                strsql = Resources2.StringTable.GetString2(43352)
                With cmd
                    .CommandText = strsql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text

                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43356), strfecha)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43360), strtexto)
                    .ExecuteNonQuery()
                End With
            End If

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43364), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43368), ex.Message, "")
        Finally
            cmd.Parameters.Clear()
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' One statement with strtexto and the formatted date; the number of affected rows is not
    ''' checked, and every exception goes to the general handler.
    ''' </summary>
    Public Sub UpdateNoteDate(ByVal fechacapu As Date, ByVal strtexto As String)
        Dim cmd As SqlCommand
        Dim strsql As String = ""

        Try
            cmd = New SqlClient.SqlCommand
            With cmd
                strsql = Resources2.StringTable.GetString2(43372)
                .CommandText = strsql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43376), strtexto)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43380), DateFormatting.FormatDate(CStr(fechacapu), False, True, True))
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43384), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When a first marker is found in str it is split on one separator, otherwise when a second
    ''' marker is found, on another, and element segmento is returned. If neither marker is present
    ''' arr stays Nothing and indexing it throws; that case and an out-of-range segmento both return
    ''' an empty string through the catch.
    ''' </summary>
    Private Function ParseCadena(ByRef str As String, ByRef segmento As Integer) As String
        Dim arr As Object
        Try
            arr = Nothing
            If InStr(str, Resources2.StringTable.GetString2(43388)) > 0 Then
                arr = Split(str, Resources2.StringTable.GetString2(43392))
            ElseIf InStr(str, Resources2.StringTable.GetString2(43396)) > 0 Then
                arr = Split(str, Resources2.StringTable.GetString2(43400))
            End If

            Return arr(segmento)

        Catch objex As Exception
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Loads x from a fixed query and keys it on one column, but only when the query returns rows;
    ''' an empty result leaves x with no columns and no key, so callers must check Rows.Count before
    ''' Rows.Find.
    ''' </summary>
    Private Sub CargaTablaCalendarioEstatus(ByRef x As DataTable)
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim par As DataColumn() = New DataColumn(0) {}
        Dim msg As String = ""
        Try

            cmd = New SqlClient.SqlCommand

            With cmd
                msg = Resources2.StringTable.GetString2(43404)
                .CommandType = CommandType.Text
                .CommandText = msg
                .Connection = AppState.DbConnection

                dr = .ExecuteReader
                If dr.HasRows Then
                    x.Load(dr)
                    par(0) = x.Columns(Resources2.StringTable.GetString2(43408))
                    x.PrimaryKey = par
                End If

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43412), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43416), ex.Message, "")

        Finally
            If IsNothing(dr) = False Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            cmd = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs strtexto as a text command with no parameters; the caller supplies the whole statement
    ''' and gets no result back.
    ''' </summary>
    Private Sub EstablecerEstatus(ByVal strtexto As String)

        Dim cmd As New SqlClient.SqlCommand
        Try
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strtexto
                .Connection = AppState.DbConnection
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43420), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43424), ex.Message, "")
        Finally
            cmd.Parameters.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Clears col and fills it with id/text pairs. AppState.CodeCount and pais_id are written into
    ''' the SQL, item above 0 adds a filter with item in the text, and the reference date is the
    ''' only parameter. Keys pass through Val and CInt, so 12abc becomes 12 and text without a
    ''' leading number becomes 0; a repeated key makes Dictionary.Add throw, and col keeps the pairs
    ''' added before it.
    ''' </summary>
    Public Sub LoadNamesByCode(ByRef col As Dictionary(Of Integer, String), ByVal pais_id As Integer, ByVal item As Integer)
        Dim cmdIva As SqlCommand
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            col.Clear()

            msg = Resources2.StringTable.GetString2(43428) & CStr(AppState.CodeCount) & Resources2.StringTable.GetString2(43432) & CStr(pais_id) & Resources2.StringTable.GetString2(43436)
            If item > 0 Then
                msg &= Resources2.StringTable.GetString2(43440) & item & Resources2.StringTable.GetString2(43444)
            End If

            cmdIva = New SqlClient.SqlCommand
            With cmdIva
                .CommandText = msg
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43448), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                myreader = .ExecuteReader()

                While myreader.Read
                    col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43452)))), CStr(myreader(Resources2.StringTable.GetString2(43456))))
                End While
            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43460), ex.Message, "")
        Finally
            If IsNothing(myreader) = False Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            cmdIva = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same fill pattern: CUID, the literal 0 and AppState.CodeRatio are always sent, and ESID
    ''' above 0 adds both its clause and its parameter. For a SqlException the query text goes to
    ''' HandleError as well.
    ''' </summary>
    Public Sub LoadNamesForUnit(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmddi As SqlCommand = Nothing
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43464)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43468)
            End If
            msg &= Resources2.StringTable.GetString2(43472)

            cmddi = New SqlClient.SqlCommand
            With cmddi
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = msg
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43476), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43480), 0)
                If ESID > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43484), ESID)
                End If
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43488), AppState.CodeRatio)
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43492)))), CStr(myreader(Resources2.StringTable.GetString2(43496))))
                End While

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43500), ex.Message, msg)
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43504), ex.Message, "")
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmddi IsNot Nothing Then
                cmddi.Parameters.Clear()
                cmddi = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the client module, the Probada status value and CUID, plus ESID with its clause when
    ''' above 0. A SqlException report includes the query, the reference date, CUID and ESID.
    ''' </summary>
    Public Sub LoadActiveNames(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdAct As SqlCommand = Nothing
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43508)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43512)
            End If

            cmdAct = New SqlClient.SqlCommand
            With cmdAct
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = msg
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43516), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43520), gEnumUnitStatus.Probada)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43524), CUID)
                If ESID > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43528), ESID)
                End If
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43532)))), CStr(myreader(Resources2.StringTable.GetString2(43536))))
                End While

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43540), ex.Message, msg & Resources2.StringTable.GetString2(43544) & CStr(AppState.ReferenceDate) & Resources2.StringTable.GetString2(43548) & CStr(CUID) & Resources2.StringTable.GetString2(43552) & CStr(ESID))
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43556), ex.Message, "")
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmdAct IsNot Nothing Then
                cmdAct.Parameters.Clear()
                cmdAct = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the client module, two status values, VentaProbada and Recuperada, and CUID; ESID is
    ''' always sent as a parameter, but its clause is only appended when it is above 0.
    ''' </summary>
    Public Sub LoadPendingNames(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdPend As SqlCommand
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43560)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43564)
            End If

            cmdPend = New SqlClient.SqlCommand
            With cmdPend
                .CommandText = msg
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43568), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43572), gEnumUnitStatus.VentaProbada)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43576), gEnumUnitStatus.Recuperada)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43580), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43584), ESID)
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43588)))), CStr(myreader(Resources2.StringTable.GetString2(43592))))
                End While

            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43596), ex.Message, "")
        Finally
            If IsNothing(myreader) = False Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            cmdPend = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id column of the first AppState.ReportTable row, in table order, whose stored
    ''' hour, minute and second are each no greater than the corresponding part of the current time.
    ''' The current time goes through AppState.ApplyTimeOffset only when AppSettings.ShowParameters
    ''' is set. The result is 0 when the connection is missing or closed, when ReportTable is
    ''' Nothing, when no row meets the test, and after any exception.
    ''' </summary>
    Public Function GetCurrentPeriodId() As Integer
1:      Dim strSQL As String = ""
2:      Dim res As Integer = 0
3:      Dim i As Integer, fecha As Date
4:      Try
5:          If AppState.DbConnection Is Nothing Then Exit Function
6:          If AppState.DbConnection.State = ConnectionState.Closed Then Exit Function
7:      Catch ex As Exception
8:          Exit Function
9:      End Try
10:     Try
11:         If AppState.ReportTable Is Nothing Then Exit Function
12:         If AppSettings.ShowParameters Then
13:             fecha = Now
14:             fecha = AppState.ApplyTimeOffset(fecha)
15:         Else
16:             fecha = Now
17:         End If
18:         For i = 0 To AppState.ReportTable.Rows.Count - 1
19:             If CDate(AppState.ReportTable.Rows(i)(Resources2.StringTable.GetString2(43600))).Hour <= fecha.Hour And CDate(AppState.ReportTable.Rows(i)(Resources2.StringTable.GetString2(43604))).Minute <= fecha.Minute And CDate(AppState.ReportTable.Rows(i)(Resources2.StringTable.GetString2(43608))).Second <= fecha.Second Then
20:                 res = CInt(AppState.ReportTable.Rows(i)(Resources2.StringTable.GetString2(43612)))
21:                 Exit For
22:             End If
23:         Next
24:         Return res
25:     Catch objex As SqlException
26:         AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43616), objex.Message, Resources2.StringTable.GetString2(43620) & CStr(Erl()))
27:     Catch objex As Exception
28:         AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43624), objex.Message, Resources2.StringTable.GetString2(43628) & CStr(Erl()))
29:     End Try
    End Function

    ''' <summary>
    ''' Sends the client module, CUID, ESID and CRID every time; ESID above 0 only decides whether
    ''' its clause is appended. Keys follow the same Val and CInt rule as the other dictionary
    ''' loaders.
    ''' </summary>
    Public Sub LoadNamesByRange(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer, ByVal CRID As Integer)
        Dim cmdRng As SqlCommand
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43632)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43636)
            End If

            cmdRng = New SqlClient.SqlCommand
            With cmdRng
                .CommandText = msg
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43640), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43644), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43648), ESID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43652), CRID)
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43656)))), CStr(myreader(Resources2.StringTable.GetString2(43660))))
                End While

            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43664), ex.Message, "")
        Finally
            If IsNothing(myreader) = False Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            cmdRng = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a configuration query, then rebuilds Firstppot as a start fragment (one for BoCampo
    ''' True, another for False) followed by one fragment per code read. Codes 2 and 3 differ
    ''' between the two modes, code 3 in True mode embeds AppState.PrinterQueue, and codes not
    ''' listed add nothing. LoadUnitGrid calls it once for each part of the grid query and appends
    ''' its own filters to the result.
    ''' </summary>
    Private Sub FiltrarUnidades(ByRef Firstppot As String, Optional ByVal BoCampo As Boolean = False)

        Dim cmdFltUni As SqlCommand = Nothing
        Dim mydr As SqlDataReader = Nothing

        Try

            ' Firstppot holds the query text until the reader is open; if ExecuteReader fails it
            ' is never reset, and the caller receives that text.
            Firstppot = Resources2.StringTable.GetString2(43668)
            cmdFltUni = New SqlCommand

            With cmdFltUni
                .CommandText = Firstppot
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()

                mydr = .ExecuteReader()
            End With

            Firstppot = ""
            If BoCampo Then
                Firstppot = Resources2.StringTable.GetString2(43672)
            Else
                Firstppot = Resources2.StringTable.GetString2(43676)
            End If

            If mydr.HasRows Then
                Do While mydr.Read()
                    Select Case CInt(mydr(Resources2.StringTable.GetString2(43680)))
                        Case 1
                            Firstppot &= Resources2.StringTable.GetString2(43684)
                        Case 2
                            If BoCampo Then
                                Firstppot &= Resources2.StringTable.GetString2(43688)
                            Else
                                Firstppot &= Resources2.StringTable.GetString2(43692)
                            End If
                        Case 3
                            If BoCampo Then
                                Firstppot &= Resources2.StringTable.GetString2(43696) & AppState.PrinterQueue & Resources2.StringTable.GetString2(43700)
                            Else
                                Firstppot &= Resources2.StringTable.GetString2(43704)
                            End If
                        Case 4
                            Firstppot &= Resources2.StringTable.GetString2(43708)
                        Case 5
                            Firstppot &= Resources2.StringTable.GetString2(43712)
                        Case 6
                            Firstppot &= Resources2.StringTable.GetString2(43716)
                        Case 7
                            Firstppot &= Resources2.StringTable.GetString2(43720)
                        Case 8
                            Firstppot &= Resources2.StringTable.GetString2(43724)
                        Case 9
                            Firstppot &= Resources2.StringTable.GetString2(43728)
                        Case 10
                            Firstppot &= Resources2.StringTable.GetString2(43732)
                        Case 11
                            Firstppot &= Resources2.StringTable.GetString2(43736)
                        Case 18
                            Firstppot &= Resources2.StringTable.GetString2(43740)
                        Case 19
                            Firstppot &= Resources2.StringTable.GetString2(43744)
                        Case 20
                            Firstppot &= Resources2.StringTable.GetString2(43748)
                        Case 21
                            Firstppot &= Resources2.StringTable.GetString2(43752)
                        Case 23
                            Firstppot &= Resources2.StringTable.GetString2(43756)
                        Case 22
                            Firstppot &= Resources2.StringTable.GetString2(43760)
                        Case 24
                            Firstppot &= Resources2.StringTable.GetString2(43764)
                        Case 25
                            Firstppot &= Resources2.StringTable.GetString2(43768)
                        Case 26
                            Firstppot &= Resources2.StringTable.GetString2(43772)
                        Case 27
                            Firstppot &= Resources2.StringTable.GetString2(43776)
                        Case 28
                            Firstppot &= Resources2.StringTable.GetString2(43780)
                        Case 29
                            Firstppot &= Resources2.StringTable.GetString2(43784)
                        Case 30
                            Firstppot &= Resources2.StringTable.GetString2(43788)
                        Case 31
                            Firstppot &= Resources2.StringTable.GetString2(43792)
                    End Select
                Loop
            End If

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43796), ex.Message, "")

        Finally
            If IsNothing(mydr) = False Then
                If Not mydr.IsClosed Then
                    mydr.Close()
                End If
                mydr = Nothing
            End If
            cmdFltUni = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows exactly the rows whose Vp value, read through Val and CInt, is a key of DicUnits, and
    ''' selects the first visible one. An empty dictionary hides every row and selects nothing.
    ''' </summary>
    Public Sub FilterGridRows(ByVal DicUnits As Dictionary(Of Integer, String), ByVal Of_Grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
        Try
            ' A DataGridView throws when asked to hide the row that holds the current cell, so the
            ' current cell is cleared before any row is hidden.
            Of_Grid.CurrentCell = Nothing

            If DicUnits.Count > 0 Then
                For mvarRowIndex = 0 To Of_Grid.Rows.Count - 1
                    If DicUnits.ContainsKey(CInt(Val(Of_Grid.Rows(mvarRowIndex).Cells(Vp).Value))) Then
                        Of_Grid.Rows(mvarRowIndex).Visible = True
                    Else
                        Of_Grid.Rows(mvarRowIndex).Visible = False
                    End If
                Next

                ' Exit Sub right after the first visible row is selected, leaving mvarRowIndex at
                ' that row.
                For mvarRowIndex = 0 To Of_Grid.Rows.Count - 1
                    If Of_Grid.Rows(mvarRowIndex).Visible Then
                        Of_Grid.Rows(mvarRowIndex).Selected = True
                        Exit Sub
                    End If
                Next
            Else
                For mvarRowIndex = 0 To Of_Grid.Rows.Count - 1
                    Of_Grid.Rows(mvarRowIndex).Visible = False
                Next
            End If

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43800), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with AppSettings.ShowParameters, a timestamp built as in
    ''' SavePaymentRecord and two output parameters, and returns True when one of the outputs is
    ''' above 0. After an exception no Return is reached, so the function yields False.
    ''' </summary>
    Public Function RunDailyCheck() As Boolean

        Dim cmdChk As SqlClient.SqlCommand

        Try

            cmdChk = New SqlClient.SqlCommand

            With cmdChk
                .CommandText = Resources2.StringTable.GetString2(43804)
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection

                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(43808), AppSettings.ShowParameters)

                    Dim vlFecha As Date
                    ' Both halves come from Now, formatted separately, joined and converted to
                    ' Date under the current culture, then adjusted by AppState.ApplyTimeOffset.
                    vlFecha = Format(Now, AppState.dateFormat) & Resources2.StringTable.GetString2(43812) & Format(Now, AppState.ShortTimePattern)
                    vlFecha = AppState.ApplyTimeOffset(vlFecha)

                    .AddWithValue(Resources2.StringTable.GetString2(43816), DateFormatting.FormatDate(CStr(vlFecha), False, True, True) & Resources2.StringTable.GetString2(43820) & Format(vlFecha, AppState.TimeDisplayFormat))
                    .AddWithValue(Resources2.StringTable.GetString2(43824), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(43828), 0).Direction = ParameterDirection.Output
                End With

                .ExecuteNonQuery()

                ' Late-bound comparison of the output value with 0; the other output parameter is
                ' not read.
                If .Parameters(Resources2.StringTable.GetString2(43832)).Value > 0 Then
                    Return True
                Else
                    Return False
                End If

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43836), ex.Message, "")

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43840), ex.Message, "")

        Finally
            cmdChk = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Sends the client module, CUID and ESID every time; ESID's clause is appended only when it is
    ''' above 0.
    ''' </summary>
    Public Sub LoadNamesByFilter(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdFlt As SqlCommand
        Dim myreader As SqlDataReader
        Dim msg As String = ""

        myreader = Nothing
        cmdFlt = Nothing

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43844)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43848)
            End If

            cmdFlt = New SqlClient.SqlCommand
            With cmdFlt
                .CommandText = msg
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43852), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43856), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43860), ESID)
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43864)))), CStr(myreader(Resources2.StringTable.GetString2(43868))))
                End While

            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43872), ex.Message, "")
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmdFlt IsNot Nothing Then
                cmdFlt = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the client module, CUID and the Authorized status value, plus ESID with its clause
    ''' when above 0; a SqlException report includes the query text.
    ''' </summary>
    Public Sub LoadAuthorizedNames(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdAut As SqlCommand = Nothing
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43876)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43880)
            End If

            cmdAut = New SqlClient.SqlCommand
            With cmdAut
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = msg
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43884), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43888), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43892), gEnumAuthorizeStatus.Authorized)
                If ESID > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43896), ESID)
                End If
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43900)))), CStr(myreader(Resources2.StringTable.GetString2(43904))))
                End While

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43908), ex.Message, msg)
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43912), ex.Message, "")
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmdAut IsNot Nothing Then
                cmdAut.Parameters.Clear()
                cmdAut = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the client module, CUID, ESID and the Cash payment category; ESID's clause is appended
    ''' only when it is above 0.
    ''' </summary>
    Public Sub LoadCategoryNames(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdCat As SqlCommand = Nothing
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43916)
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43920)
            End If

            cmdCat = New SqlClient.SqlCommand
            With cmdCat
                .CommandText = msg
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43924), AppState.ClientModuleId)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43928), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43932), ESID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43936), gEnumPaymentCategorys.Cash)
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43940)))), CStr(myreader(Resources2.StringTable.GetString2(43944))))
                End While

            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43948), ex.Message, "")
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmdCat IsNot Nothing Then
                cmdCat.Parameters.Clear()
                cmdCat = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' CUID and ESID above 0 each append a clause. AppState.LogLevel 0 sends the client module, 1
    ''' sends today's date as FormatDate text, and any other level sends neither. The current time
    ''' formatted with a pattern from the string table is always sent, and both catch blocks pass
    ''' the query text to HandleError.
    ''' </summary>
    Public Sub LoadNamesByDateFilter(ByRef Col As Dictionary(Of Integer, String), ByVal CUID As Integer, ByVal ESID As Integer)
        Dim cmdDt As SqlCommand = Nothing
        Dim myreader As SqlDataReader = Nothing
        Dim msg As String = ""

        Try

            Col.Clear()

            msg = Resources2.StringTable.GetString2(43952)
            If CUID > 0 Then
                msg &= Resources2.StringTable.GetString2(43956)
            End If
            If ESID > 0 Then
                msg &= Resources2.StringTable.GetString2(43960)
            End If

            cmdDt = New SqlClient.SqlCommand
            With cmdDt
                .CommandText = msg
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()

                If AppState.LogLevel = 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43964), AppState.ClientModuleId)
                ElseIf AppState.LogLevel = 1 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(43968), DateFormatting.FormatDate(CStr(Now), False, True, True))
                End If
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43972), CUID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43976), ESID)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(43980), Format(Now, Resources2.StringTable.GetString2(43984)))
                myreader = .ExecuteReader()

                While myreader.Read
                    Col.Add(CInt(Val(myreader(Resources2.StringTable.GetString2(43988)))), CStr(myreader(Resources2.StringTable.GetString2(43992))))
                End While

            End With

        Catch ex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(43996), ex.Message, msg)
        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(44000), ex.Message, msg)
        Finally
            If myreader IsNot Nothing Then
                If Not myreader.IsClosed Then
                    myreader.Close()
                End If
                myreader = Nothing
            End If
            If cmdDt IsNot Nothing Then
                cmdDt.Parameters.Clear()
                cmdDt = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds the results of two scalar queries for the same formatted date. Each result goes through
    ''' Val, so an empty or non-numeric answer counts as 0; answers 3 and 4 give 7. After an
    ''' exception nothing is assigned, so the function returns 0 and the failing query text is
    ''' reported.
    ''' </summary>
    Public Function CalculateTotal(ByVal fechacont As Date) As Integer

        Dim fecha_dato As String = ""
        Dim rfch As Integer = 0

        Try
            fecha_dato = Resources2.StringTable.GetString2(44004) & DateFormatting.FormatDate(CStr(fechacont), False, True, True) & Resources2.StringTable.GetString2(44008)
            rfch = CInt(Val(DatabaseModule.QueryString(fecha_dato)))

            fecha_dato = Resources2.StringTable.GetString2(44012) & DateFormatting.FormatDate(CStr(fechacont), False, True, True) & Resources2.StringTable.GetString2(44016)
            rfch = CInt(rfch + Val(DatabaseModule.QueryString(fecha_dato)))

            CalculateTotal = rfch

        Catch objsqlex As SqlException
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(44020), objsqlex.ToString(), fecha_dato)

        Catch objex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(44024), objex.ToString(), fecha_dato)

        End Try
    End Function

    ''' <summary>
    ''' Sends one HTML email through the library Email class, with a header block built from the
    ''' sender details in AppState ahead of nv_this. After a successful send the attachment file, if
    ''' any, is deleted and a confirmation naming nv_to is shown.
    ''' </summary>
    Public Sub SendNotificationEmail(ByVal nv_title As String, ByVal nv_this As String, ByVal nv_to As String, Optional ByVal Attachment As String = "")

        Dim sFrom_Email As ELTETIX.Libraries.Email = Nothing
        Dim Constante As String = ""

        Try
            ' Each non-empty AppState field adds itself plus a separator to the header block in a
            ' fixed order; the email address is wrapped between two strings, and the culture name
            ' comes last after a prefix.
            If AppState.headerText1 <> "" Then
                Constante = AppState.headerText1 & Resources2.StringTable.GetString2(44028)
            End If

            If AppState.AddressLine1 <> "" Then
                Constante = Constante & AppState.AddressLine1 & Resources2.StringTable.GetString2(44032)
            End If

            If AppState.AddressLine2 <> "" Then
                Constante = Constante & AppState.AddressLine2 & Resources2.StringTable.GetString2(44036)
            End If

            If AppState.City <> "" Then
                Constante = Constante & AppState.City & Resources2.StringTable.GetString2(44040)
            End If

            If AppState.PostalCode <> "" Then
                Constante = Constante & AppState.PostalCode & Resources2.StringTable.GetString2(44044)
            End If

            If AppState.Email <> "" Then
                Constante = Constante & Resources2.StringTable.GetString2(44048) & AppState.Email & Resources2.StringTable.GetString2(44052)
            End If

            If AppState.CultureName <> "" Then
                Constante = Constante & Resources2.StringTable.GetString2(44056) & AppState.CultureName
            End If

            sFrom_Email = New ELTETIX.Libraries.Email
            With sFrom_Email
                .ApplicationName = AppState.AppTitle
                .DatabaseConnection = AppState.DbConnection
                .FromAddress = AppState.Email
                .Subject = nv_title
                .ToAddress = nv_to
                .strDisplayName = AppState.headerText1
                .IsBodyHTML = True
                ' The body is HTML: a fixed opening, the header block, a fixed piece, then nv_this
                ' exactly as given.
                .Body = Resources2.StringTable.GetString2(44060) & Constante & Resources2.StringTable.GetString2(44064) & nv_this

                ' Only a successful send deletes the attachment and shows the confirmation; a
                ' failed send leaves the file in place and shows nothing here. A failed delete is
                ' reported by the catch even though the mail has already gone.
                If .SendEmail(Attachment, Nothing) Then
                    If Attachment <> "" Then
                        System.IO.File.Delete(Attachment)
                    End If
                    ' Pending window messages are processed before the confirmation box opens.
                    System.Windows.Forms.Application.DoEvents()
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(44068) & nv_to & Resources2.StringTable.GetString2(44072), AppState.AppTitle, MessageBoxIcon.Information)
                End If

            End With

        Catch ex As Exception
            AppState.HandleError(mvarMeName & Resources2.StringTable.GetString2(44076), ex.Message, "")

        End Try

    End Sub

#End Region
End Class
