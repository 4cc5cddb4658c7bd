' Holds one record's key, two identifying strings, remarks and two byte flags in private fields
' exposed through the properties, and moves them between those fields and the database over the
' shared connection in AppState. Load fills the fields from the row matching the key, IsNameUnique
' checks the two strings against existing rows, and Save sends the fields to a stored procedure,
' while Delete and SubmitUrls work on their arguments instead. Each database method catches its
' own errors, reports them through AppState.HandleError with psModuleName as prefix, and, apart
' from SubmitUrls, signals the outcome through its return value.
Imports System.Data.SqlClient
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries
Public Class Page


#Region " Variable Declaration "

    ''' <summary>
    ''' Prefix joined to each error-context string passed to AppState.HandleError; set once in the
    ''' constructor.
    ''' </summary>
    Dim psModuleName As String

    ''' <summary>
    ''' Record key: Load reads by it, Save sends it, and IsNameUnique treats a value above zero as
    ''' an existing record.
    ''' </summary>
    Dim mvnKeyId As Integer
    Dim mvsMasterId As String
    Dim mvsSlaveId As String
    Dim mvsRemarks As String
    Dim mvyIsMaster As Byte
    Dim mvyIsActive As Byte

    Dim mvbMerging As Byte()

#End Region

#Region " Class Constructor "
    Public Sub New()
        MyBase.New()
        psModuleName = Resources2.StringTable.GetString2(14604)
    End Sub
#End Region

#Region " Class Property Procedure "

    Public Property Id() As Integer
        Get
            Return mvnKeyId
        End Get
        Set(ByVal Value As Integer)
            mvnKeyId = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return mvsMasterId
        End Get
        Set(ByVal Value As String)
            mvsMasterId = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mvsSlaveId
        End Get
        Set(ByVal Value As String)
            mvsSlaveId = Value
        End Set
    End Property

    Public Property Summary() As String
        Get
            Return mvsRemarks
        End Get
        Set(ByVal Value As String)
            mvsRemarks = Value
        End Set
    End Property

    Public Property Level() As Byte
        Get
            Return mvyIsMaster
        End Get
        Set(ByVal Value As Byte)
            mvyIsMaster = Value
        End Set
    End Property

    Public Property Status() As Byte
        Get
            Return mvyIsActive
        End Get
        Set(ByVal Value As Byte)
            mvyIsActive = Value
        End Set
    End Property



#End Region

#Region " Class Functionality "
    ''' <summary>
    ''' Reads the row for mvnKeyId with a parameterized text command on the shared connection, which
    ''' is used as is and must already be open. If no row matches, the fields keep their previous
    ''' values and the result is still True; False means an error was reported.
    ''' </summary>
    Public Function Load() As Boolean
        Dim loException As SqlException
        Dim loEx As Exception
        Dim rdo As SqlDataReader = Nothing
        Dim loCmd As SqlCommand = Nothing
        Dim strSQL As String = ""

        Try
            loCmd = New SqlCommand
            strSQL = Resources2.StringTable.GetString2(14608)

            With loCmd
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(14612), mvnKeyId)
                rdo = .ExecuteReader
            End With
            ' Only the first row is read; any further rows are ignored.
            If rdo.HasRows Then
                rdo.Read()
                mvsMasterId = rdo.Item(Resources2.StringTable.GetString2(14616))
                mvsSlaveId = rdo.Item(Resources2.StringTable.GetString2(14620))
                mvsRemarks = rdo.Item(Resources2.StringTable.GetString2(14624))
                ' CByte raises an overflow for values outside 0 to 255, which lands in the general
                ' catch below.
                mvyIsMaster = CByte(rdo.Item(Resources2.StringTable.GetString2(14628)))
                mvyIsActive = CByte(rdo.Item(Resources2.StringTable.GetString2(14632)))
            End If
            rdo.Close()
            Return True

        Catch loException
            ' SQL errors also pass the statement text to the handler for context.
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14636), loException.Message, strSQL)
            Return False
        Catch loEx
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14640), loEx.Message, "")
            Return False
        Finally
            ' Closing the reader here also covers errors thrown after ExecuteReader, so the shared
            ' connection is not left with an open reader.
            If Not IsNothing(rdo) Then
                If Not rdo.IsClosed Then rdo.Close()
                rdo = Nothing
            End If


            If Not IsNothing(loCmd) Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Sends the key, both strings, the remarks and mvyIsMaster to a stored procedure, along with
    ''' an output parameter initialised to 0.
    ''' </summary>
    Public Function Save() As Boolean ''Used for both Add/Update
        Dim loCmd As SqlCommand = Nothing
        Dim loException As SqlException
        Dim loEx As Exception

        Try
            loCmd = New SqlCommand
            With loCmd
                .CommandText = Resources2.StringTable.GetString2(14644)
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(14648), mvnKeyId)
                    .AddWithValue(Resources2.StringTable.GetString2(14652), mvsMasterId)
                    .AddWithValue(Resources2.StringTable.GetString2(14656), mvsSlaveId)
                    .AddWithValue(Resources2.StringTable.GetString2(14660), mvsRemarks)
                    .AddWithValue(Resources2.StringTable.GetString2(14664), mvyIsMaster)
                    .AddWithValue(Resources2.StringTable.GetString2(14668), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' Any nonzero returned code counts as failure; its value is appended to the
                ' message so it appears in the error report.
                If .Parameters(Resources2.StringTable.GetString2(14672)).Value <> 0 Then
                    AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14676), Resources2.StringTable.GetString2(14680) & .Parameters(Resources2.StringTable.GetString2(14684)).Value, Resources2.StringTable.GetString2(14688))
                    Return False
                End If
            End With
            Return True
        Catch loException
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14692), loException.Message, Resources2.StringTable.GetString2(14696))
            Return False
        Catch loEx
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14700), loEx.Message, "")
            Return False
        Finally
            If Not IsNothing(loCmd) Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try

    End Function


    ''' <summary>
    ''' Each non-empty argument has its last character dropped, is wrapped between two string-table
    ''' pieces, appended to a statement prefix and run through DatabaseModule.ExecuteCommand. For
    ''' example, an argument of 12 characters keeps its first 11. An empty argument skips its
    ''' statement, and if the first statement throws, the second is not attempted.
    ''' </summary>
    Public Sub SubmitUrls(ByVal prs1 As String, ByVal prs2 As String)
        Dim lsSql As String = ""
        Dim loException As SqlException
        Dim loEx As Exception
        Try
            If prs1 <> "" Then
                prs1 = Resources2.StringTable.GetString2(14704) & Mid(prs1, 1, Len(prs1) - 1) + Resources2.StringTable.GetString2(14708)
                lsSql = Resources2.StringTable.GetString2(14712) & prs1
                DatabaseModule.ExecuteCommand(lsSql)
            End If
            If prs2 <> "" Then
                prs2 = Resources2.StringTable.GetString2(14716) & Mid(prs2, 1, Len(prs2) - 1) + Resources2.StringTable.GetString2(14720)
                lsSql = Resources2.StringTable.GetString2(14724) & prs2
                DatabaseModule.ExecuteCommand(lsSql)
            End If
        Catch loException
            ' Nothing is returned, so callers cannot tell from this method whether either
            ' statement ran.
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14728), loException.Message, lsSql)
        Catch loEx
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14732), loEx.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds an extra clause when mvnKeyId is above zero, so a saved record with key 5 is checked
    ''' differently from a new one with key 0; the result is the negation of RecordExists. An
    ''' exception returns False, so a failed check reads as not unique.
    ''' </summary>
    Public Function IsNameUnique() As Boolean ''Used for record validation before saving
        Dim ls As String = ""

        Try

            ls = Resources2.StringTable.GetString2(14736)
            If mvnKeyId > 0 Then
                ls = ls & Resources2.StringTable.GetString2(14740)
            End If
            Return Not DatabaseModule.RecordExists(ls, mvsMasterId, mvsSlaveId, mvnKeyId)

        Catch ex As Exception
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14744), ex.Message, ls)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Works on the key passed in, not on mvnKeyId. A nonzero value in the first checked parameter
    ''' is reported and returns True; otherwise the result is another parameter's value converted
    ''' with CBool, so 0 gives False. A caught exception also returns True.
    ''' </summary>
    Public Function Delete(ByVal pnKeyId As Integer) As Boolean
        Dim loCmd As SqlCommand = Nothing


        Try
            loCmd = New SqlCommand
            With loCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(14748)
                With .Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(14752), pnKeyId)
                    .AddWithValue(Resources2.StringTable.GetString2(14756), 0).Direction = ParameterDirection.Output
                    .AddWithValue(Resources2.StringTable.GetString2(14760), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                If .Parameters(Resources2.StringTable.GetString2(14764)).Value <> 0 Then
                    AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14768), Resources2.StringTable.GetString2(14772) & .Parameters(Resources2.StringTable.GetString2(14776)).Value, Resources2.StringTable.GetString2(14780))
                    Return True
                Else
                    Return CBool(.Parameters(Resources2.StringTable.GetString2(14784)).Value)
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(psModuleName & Resources2.StringTable.GetString2(14788), ex.Message, "")
            Return True
        Finally
            ' Only the parameters are cleared; the shared connection is not closed here, so other
            ' callers can keep using it.
            If Not IsNothing(loCmd) Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If
        End Try
    End Function

#End Region

End Class
