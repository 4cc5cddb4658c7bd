' Loads, saves and checks one record of six values against the database through the command,
' connection and reader shared in GlobalState. Load and Save build SQL from ResolveName text, bind
' the backing fields as parameters and report success as a Boolean. Report, IsAvailable and
' Validate run further statements, an existence check and a stored procedure. Each method reuses
' GlobalState.DatabaseCommand, so its parameter list must be empty or cleared before use, and Load
' and Save empty it in Finally. Set RecordId before calling Load.
Option Explicit On
Imports App.Localization

Public Class PageRecord

    ''' <summary>
    ''' Each backing field is exposed by one property under a different name: MAliesId by RecordId,
    ''' MAliesAbreviatura by Title, MAliesTitulo by Description, MAliesEtiqueta by Code,
    ''' MAliesActivo by Status and MAliesProCruzada by Level.
    ''' </summary>
    Private MAliesId As Integer
    Private MAliesAbreviatura As String
    Private MAliesTitulo As String
    Private MAliesEtiqueta As String
    Private MAliesActivo As Byte
    Private MAliesProCruzada As Byte

#Region "Propiedades"


    ''' <summary>
    ''' Load uses this value as its lookup key, and both Save and IsAvailable branch on it, with
    ''' zero taking the no-id path.
    ''' </summary>
    Public Property RecordId() As Integer
        Get
            Return MAliesId
        End Get
        Set(ByVal Value As Integer)
            MAliesId = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return MAliesAbreviatura
        End Get
        Set(ByVal Value As String)
            MAliesAbreviatura = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return MAliesTitulo
        End Get
        Set(ByVal Value As String)
            MAliesTitulo = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return MAliesEtiqueta
        End Get
        Set(ByVal Value As String)
            MAliesEtiqueta = Value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return MAliesActivo
        End Get
        Set(ByVal Value As Byte)
            MAliesActivo = Value
        End Set
    End Property

    Public Property Level() As Byte
        Get
            Return MAliesProCruzada
        End Get
        Set(ByVal Value As Byte)
            MAliesProCruzada = Value
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Reads one row for MAliesId and copies five columns into the backing fields. It returns True
    ''' on success and False after logging any exception.
    ''' </summary>
    Public Function Load() As Boolean
        Try
            Dim Sql As String
            Dim Cm As SqlClient.SqlCommand = GlobalState.DatabaseCommand

            Sql = ProcessMemoryHelper.ResolveName(2868)

            Cm.CommandType = Data.CommandType.Text
            Cm.CommandText = Sql
            Cm.Connection = GlobalState.DatabaseConnection

            ' The id parameter is added without clearing first, so the shared parameter list must
            ' already be empty.
            Cm.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(2872), MAliesId)
            GlobalState.DatabaseReader = Cm.ExecuteReader

            ' When no row matches, the fields keep their previous values and Load still returns
            ' True.
            If GlobalState.DatabaseReader.HasRows Then
                GlobalState.DatabaseReader.Read()
                MAliesAbreviatura = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2876))
                MAliesTitulo = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2880))
                MAliesEtiqueta = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2884))
                MAliesActivo = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2888))
                MAliesProCruzada = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(2892))
            End If

            ' This drops only the local reference, and the shared command stays in GlobalState.
            Cm = Nothing

            Return True

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            ' Clearing here leaves the shared command empty for the next caller, whether Load
            ' succeeded or failed.
            GlobalState.DatabaseReader.Close()
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function


    ''' <summary>
    ''' Writes Title, Description, Code and Status using one of two statements chosen by MAliesId.
    ''' It returns True on success and False after logging.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            Dim Sql As String
            Dim Cm As SqlClient.SqlCommand = GlobalState.DatabaseCommand

            ' A RecordId of 0 binds four parameters. A RecordId of 7 selects the other statement
            ' and binds five, with 7 last.
            If MAliesId = 0 Then
                Sql = ProcessMemoryHelper.ResolveName(2896)
            Else
                Sql = ProcessMemoryHelper.ResolveName(2900)
            End If

            Cm.CommandType = Data.CommandType.Text
            Cm.CommandText = Sql
            Cm.Connection = GlobalState.DatabaseConnection

            With Cm.Parameters
                .Clear()
                .AddWithValue(ProcessMemoryHelper.ResolveName(2904), MAliesAbreviatura)
                .AddWithValue(ProcessMemoryHelper.ResolveName(2908), MAliesTitulo)
                .AddWithValue(ProcessMemoryHelper.ResolveName(2912), MAliesEtiqueta)
                .AddWithValue(ProcessMemoryHelper.ResolveName(2916), MAliesActivo)
                If MAliesId <> 0 Then
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2920), MAliesId)
                End If
            End With

            Cm.ExecuteNonQuery()
            Cm = Nothing

            Return True

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        Finally
            GlobalState.DatabaseCommand.Parameters.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Runs up to two statements. Each is built from a list argument with its last character
    ''' removed, wrapped in ResolveName text and prefixed with more. An empty argument skips its
    ''' statement.
    ''' </summary>
    Public Sub Report(ByVal strIdField As String, ByVal strTituloField As String)
        Try
            Dim strQueryUpdate As String

            If strIdField <> "" Then
                ' Mid keeps every character but the last. For example, "3,5,8," becomes "3,5,8"
                ' before it is wrapped.
                strIdField = ProcessMemoryHelper.ResolveName(2924) & Mid(strIdField, 1, Len(strIdField) - 1) & ProcessMemoryHelper.ResolveName(2928)
                strQueryUpdate = ProcessMemoryHelper.ResolveName(2932) & strIdField
                DataAccess.ExecuteNonQuery(strQueryUpdate)
            End If

            If strTituloField <> "" Then
                strTituloField = ProcessMemoryHelper.ResolveName(2936) & Mid(strTituloField, 1, Len(strTituloField) - 1) & ProcessMemoryHelper.ResolveName(2940)
                strQueryUpdate = ProcessMemoryHelper.ResolveName(2944) & strTituloField
                ' If the first statement throws, control jumps to Catch, so this second statement
                ' does not run. Errors are logged only, and the caller gets no result.
                DataAccess.ExecuteNonQuery(strQueryUpdate)
            End If

        Catch ex As SqlClient.SqlException
            GlobalState.LogError(ex.Source, ex.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when DataAccess.RecordExists finds no match for Title, Description and the id,
    ''' and False on a match or after logging an exception.
    ''' </summary>
    Public Function IsAvailable() As Boolean
        Try
            Dim strSql As String
            strSql = ProcessMemoryHelper.ResolveName(2948)

            ' Only a positive id appends the extra clause, so zero and negative ids use the base
            ' statement.
            If MAliesId > 0 Then
                strSql += ProcessMemoryHelper.ResolveName(2952)
            End If

            IsAvailable = Not DataAccess.RecordExists(strSql, MAliesAbreviatura, MAliesTitulo, MAliesId)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure with intIdCarac as input and two output parameters preset to 0. The
    ''' result is read from the outputs after execution.
    ''' </summary>
    Public Function Validate(ByVal intIdCarac As Integer) As Boolean
        Try
            With GlobalState.DatabaseCommand
                .CommandType = Data.CommandType.StoredProcedure
                .Connection = GlobalState.DatabaseConnection
                .CommandText = ProcessMemoryHelper.ResolveName(2956)

                With .Parameters
                    .Clear()
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2960), intIdCarac)
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2964), 0).Direction = ParameterDirection.Output
                    .AddWithValue(ProcessMemoryHelper.ResolveName(2968), 0).Direction = ParameterDirection.Output

                End With

                .ExecuteNonQuery()

                ' A nonzero value in this output logs a message that combines ResolveName text
                ' with another output's value. Execution then continues to the result.
                If .Parameters(ProcessMemoryHelper.ResolveName(2972)).Value <> 0 Then
                    GlobalState.LogError(Err.Source, ProcessMemoryHelper.ResolveName(2976) & .Parameters(ProcessMemoryHelper.ResolveName(2980)).Value, "")
                End If

                ' CBool maps 0 to False and any other number to True.
                Validate = CBool(.Parameters(ProcessMemoryHelper.ResolveName(2984)).Value)

            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ' Unlike the other methods, Validate returns True after logging an exception.
            Return True
        End Try
    End Function

#End Region
End Class
