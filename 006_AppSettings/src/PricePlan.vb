' Holds one price plan record in private fields exposed through properties, and moves it to and
' from the database through the shared command, connection and reader in GlobalState. LoadById
' fills the fields from one row and then calls ValidateEntry to recompute IsLoaded. SaveToDatabase
' first calls LoadGroupValues to copy the group's values into fields, then sends everything to a
' stored procedure. The remaining methods run their own queries, mostly from their arguments. SQL
' text, parameter names and column names all come from ProcessMemoryHelper.ResolveName, and errors
' go to GlobalState.LogError.
Imports System.Data.SqlClient
Imports App.Localization

Public Class PricePlan

    ''' <summary>
    ''' Used as the prefix of log messages in LoadDescriptions and ValidateEntry.
    ''' </summary>
    Private mstrHeader As String
    Private mintCategory As Integer
    Private mintId As Integer
    Private mstrCode As String
    Private mstrName As String
    Private mstrNote As String
    Private mstrDescription As String
    ''' <summary>
    ''' Flags are kept as bytes so they travel as numeric columns; the FlagA to FlagC properties
    ''' convert them to and from Boolean. FlagA is read by LoadById but is not among the values
    ''' SaveToDatabase sends.
    ''' </summary>
    Private mbytFlagA As Byte
    Private mbytFlagB As Byte
    Private mbytFlagC As Byte
    Private mptFormLocation As Point
    Private msFormSize As Size
    Private mintRecordCount As Integer
    Private mintUnitCount As Integer
    Private mdicUnitPlanRates As Dictionary(Of Integer, Double)
    Private mintInactive As Integer
    Private mdtUpdatedAt As DateTime
    Private mintModifiedBy As Integer
    Private mintMinimum As Integer
    Private mintMaximum As Integer
    Private mintOrderIndex As Integer
    Private mintDepth As Integer
    Private mintGroupId As Integer
    ''' <summary>
    ''' These group values are filled only by LoadGroupValues. They keep their previous values, zero
    ''' on a new object, when GroupId is not positive or the group has no row.
    ''' </summary>
    Private mintGroupFactor As Integer
    Private mintGroupValueB As Integer
    Private mintGroupValueC As Integer
    Private mintGroupValueD As Integer
    Private mintGroupValueE As Integer
    ''' <summary>
    ''' Set by ValidateEntry: True when one of its lookups finds a row, and also forced to True when
    ''' the lookup throws.
    ''' </summary>
    Private mblnIsLoaded As Boolean

    Public Property Id As Integer
        Get
            Return mintId
        End Get
        Set(value As Integer)
            mintId = value
        End Set
    End Property

    Public Property Code As String
        Get
            Return mstrCode
        End Get
        Set(value As String)
            mstrCode = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return mstrName
        End Get
        Set(value As String)
            mstrName = value
        End Set
    End Property

    Public Property Note As String
        Get
            Return mstrNote
        End Get
        Set(value As String)
            mstrNote = value
        End Set
    End Property

    Public Property Category As Integer
        Get
            Return mintCategory
        End Get
        Set(value As Integer)
            mintCategory = value
        End Set
    End Property

    Public Property OrderIndex As Integer
        Get
            Return mintOrderIndex
        End Get
        Set(value As Integer)
            mintOrderIndex = value
        End Set
    End Property

    Public Property Depth As Integer
        Get
            Return mintDepth
        End Get
        Set(value As Integer)
            mintDepth = value
        End Set
    End Property

    Public Property GroupId As Integer
        Get
            Return mintGroupId
        End Get
        Set(value As Integer)
            mintGroupId = value
        End Set
    End Property

    Public Property IsLoaded As Boolean
        Get
            Return mblnIsLoaded
        End Get
        Set(value As Boolean)
            mblnIsLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' The getter treats any nonzero byte as True. The setter uses CByte on a Boolean, which in
    ''' Visual Basic turns True into 255 and False into 0, so setting True and then saving sends 255
    ''' rather than 1.
    ''' </summary>
    Public Property FlagA As Boolean
        Get
            Return mbytFlagA <> 0
        End Get
        Set(value As Boolean)
            mbytFlagA = CByte(value)
        End Set
    End Property

    Public Property FlagB As Boolean
        Get
            Return mbytFlagB <> 0
        End Get
        Set(value As Boolean)
            mbytFlagB = CByte(value)
        End Set
    End Property

    Public Property FlagC As Boolean
        Get
            Return mbytFlagC <> 0
        End Get
        Set(value As Boolean)
            mbytFlagC = CByte(value)
        End Set
    End Property

    Public Property UpdatedAt As DateTime
        Get
            Return mdtUpdatedAt
        End Get
        Set(value As DateTime)
            mdtUpdatedAt = value
        End Set
    End Property

    ''' <summary>
    ''' Stores and returns the caller's dictionary reference itself, so changes made through either
    ''' side are seen by both.
    ''' </summary>
    Public Property UnitPlanRates As Dictionary(Of Integer, Double)
        Get
            Return mdicUnitPlanRates
        End Get
        Set(pdicUnitPlanRates As Dictionary(Of Integer, Double))
            mdicUnitPlanRates = pdicUnitPlanRates
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return mintMinimum
        End Get
        Set(value As Integer)
            mintMinimum = value
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return mintMaximum
        End Get
        Set(value As Integer)
            mintMaximum = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the group values, then binds the identifiers, user-edited fields, group values and
    ''' control fields (comment, GlobalState.BookingId and a timestamp) to a stored procedure. It
    ''' then reads back one output value: nonzero is logged with that value and gives False, and
    ''' zero gives True. Any exception is logged and gives False.
    ''' </summary>
    Public Function SaveToDatabase(pstrComment As String, pblnLOG As Boolean) As Boolean

        Try
            ' LoadGroupValues rethrows its errors, so a failed group lookup jumps to the catch
            ' below and the procedure is never executed.
            LoadGroupValues()

            Dim cmdInsert As SqlCommand = GlobalState.DatabaseCommand
            cmdInsert.CommandType = CommandType.StoredProcedure
            cmdInsert.CommandText = ProcessMemoryHelper.ResolveName(11848)
            cmdInsert.Connection = GlobalState.DatabaseConnection

            With cmdInsert.Parameters
                .Clear()
                'Identificadores
                .AddWithValue(ProcessMemoryHelper.ResolveName(11852), mintId)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11856), mstrCode)
                'Campos que modifica el usuario
                .AddWithValue(ProcessMemoryHelper.ResolveName(11860), mstrName)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11864), mintGroupId)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11868), mstrNote)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11872), mintCategory)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11876), mbytFlagB)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11880), mbytFlagC)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11884), mintMinimum)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11888), mintMaximum)
                ' A group factor of zero is sent as 1, for example when GroupId is 0 and
                ' LoadGroupValues never set it; any other factor, such as 3, is sent unchanged.
                .AddWithValue(ProcessMemoryHelper.ResolveName(11892), IIf(mintGroupFactor = 0, 1, mintGroupFactor))
                .AddWithValue(ProcessMemoryHelper.ResolveName(11896), mintGroupValueB)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11900), mintGroupValueC)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11904), mintGroupValueD)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11908), mintGroupValueE)
                'Campos de Control
                .AddWithValue(ProcessMemoryHelper.ResolveName(11912), pstrComment)
                .AddWithValue(ProcessMemoryHelper.ResolveName(11916), GlobalState.BookingId)
                ' When AppSettings.IsReadOnly is set, the timestamp is rebuilt in steps. The
                ' current date and time are formatted with GlobalState.DateFormat and TimeFormat,
                ' joined by a fragment and parsed back with CDate. The result is then shifted by
                ' GlobalState.ApplyTimeOffset, and any precision those formats leave out is lost.
                ' Otherwise Now is sent directly, under a different parameter name.
                If AppSettings.IsReadOnly Then
                    Dim date_time As DateTime
                    date_time = CDate(Format(Now, GlobalState.DateFormat) + ProcessMemoryHelper.ResolveName(11920) + Format(Now, GlobalState.TimeFormat))
                    date_time = GlobalState.ApplyTimeOffset(date_time)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11924), date_time)
                Else
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11928), Now)
                End If
                'Retorno
                .AddWithValue(ProcessMemoryHelper.ResolveName(11932), 0).Direction = ParameterDirection.Output
            End With

            cmdInsert.ExecuteNonQuery()
            ' The output is read after ExecuteNonQuery. Any nonzero value counts as a failure, and
            ' its value is appended to the logged message.
            If cmdInsert.Parameters.Item(ProcessMemoryHelper.ResolveName(11936)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(11940) & cmdInsert.Parameters.Item(ProcessMemoryHelper.ResolveName(11944)).Value, "")
                Return False
            End If
            Return True

        Catch ExcepcionSQL As SqlException
            GlobalState.LogError(ExcepcionSQL.Source, ExcepcionSQL.Message, "")
            Return False
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
            Return False
        Finally
            ' Clears the shared command's parameters on every path, so the next user of
            ' GlobalState.DatabaseCommand does not inherit them.
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Queries only when Id is nonzero; with Id = 0 nothing runs and the function returns False,
    ''' the Boolean default. One row of the parameterised query is read into the fields, and
    ''' ValidateEntry then recomputes IsLoaded. It returns False when no row matches or on any
    ''' exception.
    ''' </summary>
    Public Function LoadById() As Boolean
        If mintId <> 0 Then
            Try
                Dim strQuery As String
                Dim cmdSelect As SqlCommand = GlobalState.DatabaseCommand
                strQuery = ProcessMemoryHelper.ResolveName(11948)
                cmdSelect.CommandType = CommandType.Text
                cmdSelect.CommandText = strQuery
                cmdSelect.Connection = GlobalState.DatabaseConnection

                With cmdSelect.Parameters
                    .Clear()
                    'Identificadores
                    .AddWithValue(ProcessMemoryHelper.ResolveName(11952), mintId)
                End With
                ' The reader is kept in GlobalState.DatabaseReader, and the Finally below closes
                ' it there.
                GlobalState.DatabaseReader = cmdSelect.ExecuteReader
                If GlobalState.DatabaseReader.HasRows Then
                    GlobalState.DatabaseReader.Read()

                    'Identificadores
                    mintId = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11956)))
                    mstrCode = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11960)))
                    'Campos que modifica el usuario
                    mstrName = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11964)))
                    mintGroupId = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11968)))
                    mstrNote = CStr(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11972)))
                    mintCategory = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11976)))
                    ' OrderIndex and Depth are loaded here but are not among SaveToDatabase's
                    ' parameters.
                    mintOrderIndex = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11980)))
                    mintDepth = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11984)))
                    mbytFlagA = CByte(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11988)))
                    mbytFlagB = CByte(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11992)))
                    mbytFlagC = CByte(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(11996)))
                    mintMinimum = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(12000)))
                    mintMaximum = CInt(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(12004)))

                Else
                    Return False
                End If
                cmdSelect = Nothing
                ' Runs only after a row was read. ValidateEntry catches its own exceptions, so it
                ' cannot change this method's result.
                ValidateEntry()
                Return True

            Catch ExcepcionSQL As SqlException
                GlobalState.LogError(ExcepcionSQL.Source, ExcepcionSQL.Message, "")
                Return False
            Catch Excepcion As Exception
                GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
                Return False
            Finally
                GlobalState.DatabaseReader.Close()
                GlobalState.DatabaseCommand.Parameters.Clear()
            End Try
        End If
    End Function

    Public Sub LoadDescriptions(pintId As Integer, ptxbCode As ComponentFactory.Krypton.Toolkit.KryptonTextBox, ptxbDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox)
        Dim strQuery As String = ""
        Dim cmdSelect As SqlCommand = Nothing
        Dim sdrSelect As SqlDataReader = Nothing
        Try
            ' An integer lookup keyed by pintId picks the query text: zero selects one query and
            ' any other value the other. Both queries take pintId as their only parameter.
            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(12008), ProcessMemoryHelper.ResolveName(12012) & CStr(pintId) & "") = 0 Then
                strQuery = ProcessMemoryHelper.ResolveName(12016)
            Else
                strQuery = ProcessMemoryHelper.ResolveName(12020)
            End If
            ' Uses its own command and reader rather than the shared GlobalState ones, but runs on
            ' the shared connection. Both are released in the Finally below.
            cmdSelect = New SqlCommand
            With cmdSelect
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                .CommandText = strQuery
                .Parameters.Clear()
                .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(12024), pintId)
                sdrSelect = .ExecuteReader
                ' Each row read overwrites both text boxes, so with several rows they end up
                ' showing the last one. With no rows they keep whatever text they already had.
                While sdrSelect.Read

                    ptxbCode.Text = CStr(sdrSelect(ProcessMemoryHelper.ResolveName(12028)))
                    ptxbDescription.Text = CStr(sdrSelect(ProcessMemoryHelper.ResolveName(12032)))

                End While
            End With
        Catch ExcepcionSQL As SqlException
            GlobalState.LogError(mstrHeader + ProcessMemoryHelper.ResolveName(12036), ExcepcionSQL.Message, "")
        Catch Excepcion As Exception
            GlobalState.LogError(mstrHeader + ProcessMemoryHelper.ResolveName(12040), Excepcion.Message, "")
        Finally
            If Not (sdrSelect Is Nothing) Then
                If sdrSelect.IsClosed = False Then
                    sdrSelect.Close()
                End If
                sdrSelect = Nothing
            End If
            If Not (cmdSelect Is Nothing) Then
                cmdSelect.Parameters.Clear()
                cmdSelect = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query from Category, plus one more fragment when Id is nonzero, then passes Name
    ''' and Id to DataAccess.RecordExists. It returns True when no matching record exists and False
    ''' when one does. After a logged exception the function ends without a Return, which in Visual
    ''' Basic yields False.
    ''' </summary>
    Public Function CheckDuplicate() As Boolean
        Try
            Dim strQuery As String = ProcessMemoryHelper.ResolveName(12044) + CStr(mintCategory) + ProcessMemoryHelper.ResolveName(12048)
            If mintId <> 0 Then
                strQuery += ProcessMemoryHelper.ResolveName(12052)
            End If
            If Not DataAccess.RecordExists(strQuery, mstrName, mintId) Then
                Return True
            End If
            Return False
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Handles each non-empty argument the same way. Its last character is dropped (Mid from 1 for
    ''' Len - 1), it is wrapped between two fragments, it is put after a statement prefix, and the
    ''' result is run with DataAccess.ExecuteNonQuery. For example, "a,b," becomes "a,b" before
    ''' wrapping. Empty arguments are skipped, and the two statements run separately, so the first
    ''' can succeed while the second throws.
    ''' </summary>
    Public Sub WriteMessages(pstrFirst As String, pstrSecond As String)
        Try
            Dim strQuery As String
            If pstrFirst <> "" Then
                pstrFirst = ProcessMemoryHelper.ResolveName(12056) + Mid(pstrFirst, 1, Len(pstrFirst) - 1) + ProcessMemoryHelper.ResolveName(12060)
                strQuery = ProcessMemoryHelper.ResolveName(12064) + pstrFirst
                DataAccess.ExecuteNonQuery(strQuery)
            End If
            If pstrSecond <> "" Then
                pstrSecond = ProcessMemoryHelper.ResolveName(12068) + Mid(pstrSecond, 1, Len(pstrSecond) - 1) + ProcessMemoryHelper.ResolveName(12072)
                strQuery = ProcessMemoryHelper.ResolveName(12076) + pstrSecond
                DataAccess.ExecuteNonQuery(strQuery)
            End If
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls a stored procedure with pintId and two output parameters. One output value is logged
    ''' when nonzero, and the returned Boolean comes from an output value converted with CBool. Any
    ''' exception is logged and also returns True.
    ''' </summary>
    Public Function TryRemove(pintId As Integer) As Boolean
        Dim blnResult As Boolean
        Try
            Dim cmdDelete As SqlCommand = GlobalState.DatabaseCommand
            cmdDelete.CommandType = CommandType.StoredProcedure
            cmdDelete.Connection = GlobalState.DatabaseConnection
            cmdDelete.CommandText = ProcessMemoryHelper.ResolveName(12080)

            With cmdDelete.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(12084), pintId)
                .AddWithValue(ProcessMemoryHelper.ResolveName(12088), 0).Direction = ParameterDirection.Output
                .AddWithValue(ProcessMemoryHelper.ResolveName(12092), 0).Direction = ParameterDirection.Output
            End With
            cmdDelete.ExecuteNonQuery()
            If cmdDelete.Parameters.Item(ProcessMemoryHelper.ResolveName(12096)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(12100) & cmdDelete.Parameters.Item(ProcessMemoryHelper.ResolveName(12104)).Value, "")
            End If
            ' CBool maps 0 to False and any other number to True. A DBNull output throws here and,
            ' through the catch, also yields True.
            blnResult = CBool(cmdDelete.Parameters.Item(ProcessMemoryHelper.ResolveName(12108)).Value)
        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
            Return True
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Sends pintType, pintId, GlobalState.StartDate and pstrText to a stored procedure and logs a
    ''' nonzero output value. Nothing is returned, so the caller learns of a failure only through
    ''' the log.
    ''' </summary>
    Public Sub InsertRecord(pintId As Integer, pstrText As String, pstrDetail As String, pintType As Integer)

        Try
            Dim cmdInsert As SqlCommand = GlobalState.DatabaseCommand
            cmdInsert.CommandType = CommandType.StoredProcedure
            cmdInsert.CommandText = ProcessMemoryHelper.ResolveName(12112)
            cmdInsert.Connection = GlobalState.DatabaseConnection

            With cmdInsert.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(12116), pintType)
                .AddWithValue(ProcessMemoryHelper.ResolveName(12120), pintId)
                .AddWithValue(ProcessMemoryHelper.ResolveName(12124), GlobalState.StartDate)
                .AddWithValue(ProcessMemoryHelper.ResolveName(12128), pstrText)
                .AddWithValue(ProcessMemoryHelper.ResolveName(12132), 0).Direction = ParameterDirection.Output
            End With

            cmdInsert.ExecuteNonQuery()
            If cmdInsert.Parameters.Item(ProcessMemoryHelper.ResolveName(12136)).Value <> 0 Then
                GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(12140) & cmdInsert.Parameters.Item(ProcessMemoryHelper.ResolveName(12144)).Value, "")
            End If
            cmdInsert = Nothing
            ' Parameters are cleared here only on success. Every method that reuses the shared
            ' command clears its parameters before adding its own, so values left after an
            ' exception do not reach later calls.
            GlobalState.DatabaseCommand.Parameters.Clear()

        Catch Excepcion As Exception
            GlobalState.LogError(Excepcion.Source, Excepcion.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Queries only when GroupId is positive, writing the id into the SQL text, and reads the first
    ''' row if there is one. Each column goes through Val and then CInt, so non-numeric text becomes
    ''' 0 and fractions round to even, for example "2.5" becomes 2. With no row the fields keep
    ''' their previous values. It logs and rethrows, which makes SaveToDatabase stop before
    ''' executing.
    ''' </summary>
    Private Sub LoadGroupValues()
        Dim cmdSelect As SqlCommand
        Dim sdrSelect As SqlDataReader = Nothing
        Dim strQuery As String = ""
        cmdSelect = New SqlCommand
        Try
            If mintGroupId > 0 Then
                strQuery = ProcessMemoryHelper.ResolveName(12148) + CStr(mintGroupId)
                With cmdSelect
                    .CommandType = CommandType.Text
                    .CommandText = strQuery
                    .Connection = GlobalState.DatabaseConnection
                    sdrSelect = .ExecuteReader
                End With
                If sdrSelect.HasRows Then
                    sdrSelect.Read()
                    mintGroupFactor = CInt(Val(sdrSelect(ProcessMemoryHelper.ResolveName(12152))))
                    mintGroupValueC = CInt(Val(sdrSelect(ProcessMemoryHelper.ResolveName(12156))))
                    mintGroupValueB = CInt(Val(sdrSelect(ProcessMemoryHelper.ResolveName(12160))))
                    mintGroupValueD = CInt(Val(sdrSelect(ProcessMemoryHelper.ResolveName(12164))))
                    mintGroupValueE = CInt(Val(sdrSelect(ProcessMemoryHelper.ResolveName(12168))))
                End If
                sdrSelect.Close()
            End If
        Catch Excepcion As Exception
            GlobalState.LogError(Me.ToString() + ProcessMemoryHelper.ResolveName(12172), Excepcion.Message, "")
            Throw
        Finally
            ' The reader is closed here if an exception left it open, and the command created
            ' above is disposed on every path.
            If sdrSelect IsNot Nothing AndAlso Not sdrSelect.IsClosed Then
                sdrSelect.Close()
            End If
            cmdSelect.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sets IsLoaded from DataAccess.HasRowsWithParams. A first query is filtered by Id. Only when
    ''' it finds nothing, a date filter built from GlobalState.StartDate through
    ''' RegionalFormats.FormatDisplayDate is added and a second query runs. Any exception is logged
    ''' and leaves IsLoaded True.
    ''' </summary>
    Public Sub ValidateEntry()
        Dim dictFiltrosSelect As Dictionary(Of String, String)
        Dim strQuery As String = ""
        dictFiltrosSelect = Nothing

        Try
            ' Reset first, so a True left by an earlier call does not survive once both lookups
            ' complete and find nothing.
            mblnIsLoaded = False
            dictFiltrosSelect = New Dictionary(Of String, String)
            dictFiltrosSelect.Clear()
            dictFiltrosSelect.Add(ProcessMemoryHelper.ResolveName(12176), CStr(mintId))
            strQuery = ProcessMemoryHelper.ResolveName(12180)
            mblnIsLoaded = DataAccess.HasRowsWithParams(strQuery, dictFiltrosSelect)

            If Not mblnIsLoaded Then
                strQuery = ProcessMemoryHelper.ResolveName(12184)
                ' The Id filter stays in the dictionary, so the second query receives both the Id
                ' and the formatted date.
                dictFiltrosSelect.Add(ProcessMemoryHelper.ResolveName(12188), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
                mblnIsLoaded = DataAccess.HasRowsWithParams(strQuery, dictFiltrosSelect)
            End If
        Catch Excepcion As Exception
            GlobalState.LogError(mstrHeader + ProcessMemoryHelper.ResolveName(12192), Excepcion.Message, "")
            mblnIsLoaded = True
        Finally
            dictFiltrosSelect = Nothing
            strQuery = Nothing
        End Try
    End Sub

End Class
