' Holds one price level record (id, name and an index byte) and moves it to and from SQL Server
' through stored procedures on the shared GlobalState connection. Callers set Id before Load,
' which fills the other two fields, and set Name (plus Id for an existing row) before Save or
' IsNameAvailable. Each database method catches its own exceptions and logs them through
' GlobalState.LogError with the class and method name. Failure is then reported by the return
' value or swallowed, never rethrown. RunProcedure alone reuses the shared
' GlobalState.DatabaseCommand instead of a new SqlCommand.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports App.Localization
Public Class Record4
    Private _PriceLevelId As Integer
    Private _PriceLevelDesc As String = ""
    ''' <summary>
    ''' Exposed as Status and filled only by Load; Save never sends it to the database.
    ''' </summary>
    Private _PriceLevelIndex As Byte

    Public Sub New()
    End Sub

    Public Property Id() As Integer
        Get
            Return _PriceLevelId
        End Get
        Set(ByVal value As Integer)
            _PriceLevelId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _PriceLevelDesc
        End Get
        Set(ByVal value As String)
            _PriceLevelDesc = value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return _PriceLevelIndex
        End Get
        Set(ByVal value As Byte)
            _PriceLevelIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the given grid from SP_Select_All_PriceLevels through DataAccess.FillCheckedGrid; an
    ''' exception is logged and swallowed, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub LoadGrid(ByRef cdg As KryptonDataGridView)
        Dim lstrSQLString As String = ""
        Try
            lstrSQLString = "SP_Select_All_PriceLevels"
            DataAccess.FillCheckedGrid(lstrSQLString, cdg)
        Catch ex As Exception
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15184) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row whose id is _PriceLevelId, so Id must be set first. If no row matches, Name
    ''' and Status keep their current values and the function still returns True; only an exception
    ''' gives False.
    ''' </summary>
    Public Function Load() As Boolean
        Dim lstrSQLString As String = ""
        Dim lcmCommand As SqlCommand
        Dim lsqlException As SqlException
        Dim lexException As Exception
        Dim lReader As SqlDataReader

        lcmCommand = New SqlCommand
        lReader = Nothing

        Try
            lstrSQLString = "SP_Select_PriceLevel"

            With lcmCommand
                .Connection = GlobalState.DatabaseConnection
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = lstrSQLString

                .Parameters.Clear()
                .Parameters.AddWithValue("@PriceLevelID", _PriceLevelId)
                lReader = .ExecuteReader()
            End With

            If lReader.HasRows Then
                lReader.Read()
                ' The column values are converted implicitly to String and Byte; a null or
                ' out-of-range value throws, and the general Catch turns that into a False result.
                _PriceLevelDesc = lReader("PriceLevelDesc")
                _PriceLevelIndex = lReader("PriceLevelIndex")
            End If
            Load = True
        Catch sqlex As SqlException
            lsqlException = sqlex
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15204) & System.Reflection.MethodInfo.GetCurrentMethod.Name, lsqlException.Message, "")
            Load = False
        Catch ex As Exception
            lexException = ex
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15208) & System.Reflection.MethodInfo.GetCurrentMethod.Name, lexException.Message, "")
            Load = False
        Finally
            ' The reader is closed on every path, including after an exception, so it is not left
            ' open on the shared connection.
            If lReader IsNot Nothing Then
                lReader.Close()
            End If
            lReader = Nothing
            lcmCommand = Nothing
        End Try
    End Function

    Public Function Save() As Boolean
        Dim lcmCommand As SqlCommand
        Dim lstrSQLString As String = ""
        Dim lsqlException As SqlException
        Dim lexException As Exception

        lcmCommand = New SqlCommand
        Try
            ' Id 0 marks a new record. For example, Id 0 runs SP_Insert_PriceLevel with only
            ' @PriceLevelDesc, while Id 7 runs SP_Update_PriceLevel with both parameters. The new
            ' id is not read back, so Id stays 0 after an insert.
            If _PriceLevelId = 0 Then
                lstrSQLString = "SP_Insert_PriceLevel"
            Else
                lstrSQLString = "SP_Update_PriceLevel"
            End If

            With lcmCommand
                .Connection = GlobalState.DatabaseConnection
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = lstrSQLString

                .Parameters.Clear()
                .Parameters.AddWithValue("@PriceLevelDesc", _PriceLevelDesc)
                If _PriceLevelId <> 0 Then
                    .Parameters.AddWithValue("@PriceLevelID", _PriceLevelId)
                End If
                .ExecuteNonQuery()

            End With

            Save = True
        Catch sqlex As SqlException
            lsqlException = sqlex
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15228) & System.Reflection.MethodInfo.GetCurrentMethod.Name, lsqlException.Message, "")
            Save = False
        Catch ex As Exception
            lexException = ex
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15232) & System.Reflection.MethodInfo.GetCurrentMethod.Name, lexException.Message, "")
            Save = False
        Finally
            lcmCommand.Parameters.Clear()
            lcmCommand = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Each non-empty argument has its last character dropped with Mid, is wrapped between two
    ''' resolved strings, is prefixed by a third, and is run as SQL text. For example, a
    ''' five-character criteria keeps its first four characters, and a one-character criteria
    ''' becomes empty between the wrappers. Errors are logged and not returned.
    ''' </summary>
    Public Sub AddWildcards(ByVal pstrCritera As String, ByVal pstrSortColumn As String)
        Dim lstrSQLString As String = ""

        Try

            If pstrCritera <> "" Then

                pstrCritera = ProcessMemoryHelper.ResolveName(15236) & Mid(pstrCritera, 1, Len(pstrCritera) - 1) & ProcessMemoryHelper.ResolveName(15240)
                lstrSQLString = ProcessMemoryHelper.ResolveName(15244) & pstrCritera

                DataAccess.ExecuteNonQuery(lstrSQLString)

            End If

            If pstrSortColumn <> "" Then
                pstrSortColumn = ProcessMemoryHelper.ResolveName(15248) & Mid(pstrSortColumn, 1, Len(pstrSortColumn) - 1) & ProcessMemoryHelper.ResolveName(15252)
                lstrSQLString = ProcessMemoryHelper.ResolveName(15256) & pstrSortColumn
                DataAccess.ExecuteNonQuery(lstrSQLString)
            End If

        Catch sqlex As SqlException
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15260) & System.Reflection.MethodInfo.GetCurrentMethod.Name, sqlex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15264) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

    Public Function IsNameAvailable() As Boolean
        Dim lstrSQLString As String = ""
        Dim lcmCommand As SqlCommand
        Dim lerException As Exception
        Dim lReader As SqlDataReader

        lcmCommand = New SqlCommand
        lReader = Nothing

        Try
            lstrSQLString = "SP_Select_PriceLevelName"

            With lcmCommand
                .Connection = GlobalState.DatabaseConnection
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = lstrSQLString

                .Parameters.Clear()
                .Parameters.AddWithValue("@PriceLevelDesc", _PriceLevelDesc)
                If _PriceLevelId > 0 Then
                    .Parameters.AddWithValue("@PriceLevelID", _PriceLevelId)
                End If
                lReader = .ExecuteReader()

                If lReader.HasRows Then
                    Return False
                End If
            End With
            Return True

        Catch ex As Exception
            lerException = ex
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15284) & System.Reflection.MethodInfo.GetCurrentMethod.Name, lerException.Message, "")
            Return False

        Finally
            If lReader IsNot Nothing Then
                lReader.Close()
            End If
            ' Parameters are cleared here as well as before execution, leaving the command empty
            ' whichever path ran.
            lcmCommand.Parameters.Clear()
            lcmCommand = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Asks SP_PriceLevelIndexUsed about the given index through the shared
    ''' GlobalState.DatabaseCommand, whose parameters are cleared first because that command object
    ''' is shared.
    ''' </summary>
    Public Function RunProcedure(ByVal pintEnumComponent As Integer) As Boolean
        Dim lblnStatus As Boolean
        Try

            With GlobalState.DatabaseCommand
                .Connection = GlobalState.DatabaseConnection
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = "SP_PriceLevelIndexUsed"

                .Parameters.Clear()
                .Parameters.AddWithValue("@PriceLevelIndex", pintEnumComponent)
                ' Both output parameters start at 0 and are read back after ExecuteNonQuery.
                .Parameters.AddWithValue("@State", 0).Direction = ParameterDirection.Output
                .Parameters.AddWithValue("@Error", 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' A non-zero @Error is logged but does not stop the method, and @State is still
                ' read and returned.
                If .Parameters("@Error").Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(15308) & .Parameters("@Error").Value, "")
                End If

                ' @State converts implicitly to Boolean: 0 gives False and any other number gives
                ' True.
                lblnStatus = .Parameters("@State").Value
            End With
        Catch ex As Exception
            GlobalState.LogError(Me.ToString() & ProcessMemoryHelper.ResolveName(15320) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
            ' On an exception the method returns True, the same result as a non-zero @State.
            Return True
        End Try
        Return lblnStatus
    End Function

End Class
