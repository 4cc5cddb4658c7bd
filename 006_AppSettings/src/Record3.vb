' Holds one screen-navigation record (Key, Title, Description, IsActive) and moves it between the
' object and LT_SCREEN_NAVIGATION. Save and Update call stored procedures and treat a nonzero
' @RecordLocker output as failure, and Save also takes the new key from @NewId. Load fills the
' fields for the current Key, LoadAll returns every row, and WriteLog runs three statements for a
' given id. Each method builds its own SqlCommand on the shared GlobalState connection, logs
' errors under the ClsName prefix and reports failure through its return value instead of
' throwing.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports App.Localization

Public Class Record3
    ''' <summary>
    ''' Prefix for log entries. Each method appends its own label, such as -&gt;SaveNew.
    ''' </summary>
    Private ClsName As String = "TitleRequestLayer"
    Private _Id As Integer
    Private _ApprovalName As String
    Private _ApprovalDesc As String
    Private _ProxyCheck As Boolean

    Public Property Key As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return _ApprovalName
        End Get
        Set(value As String)
            _ApprovalName = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return _ApprovalDesc
        End Get
        Set(value As String)
            _ApprovalDesc = value
        End Set
    End Property

    Public Property IsActive As Boolean
        Get
            Return _ProxyCheck
        End Get
        Set(value As Boolean)
            _ProxyCheck = value
        End Set
    End Property


    Public Function Save() As Boolean
        Dim icmdSaveNew As SqlCommand = Nothing
        Try
            icmdSaveNew = New SqlCommand
            With icmdSaveNew
                .Parameters.Clear()
                .CommandType = CommandType.StoredProcedure
                .CommandText = "DRAVATIX_INSERT_SCREEN_NAVIGATION"
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue("@ApprovalName", _ApprovalName)
                .Parameters.AddWithValue("@ApprovalDesc", _ApprovalDesc)
                .Parameters.AddWithValue("@ProxyCheck", _ProxyCheck)
                .Parameters.AddWithValue("@RecordLocker", 0).Direction = ParameterDirection.Output
                .Parameters.AddWithValue("@NewId", 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                Dim iResult As Integer = .Parameters("@RecordLocker").Value
                ' _Id is taken from @NewId before @RecordLocker is checked, so the key is
                ' overwritten even when the call returns False.
                _Id = .Parameters("@NewId").Value
                ' Any nonzero @RecordLocker makes Save return False; only 0 counts as success.
                If iResult <> 0 Then
                    Return False
                End If
                Return True
            End With
        Catch ex As Exception
            GlobalState.LogError(ClsName + "->SaveNew", ex.Message(), "")
            Return False
        Finally
            icmdSaveNew = Nothing
        End Try
    End Function

    Public Function Update() As Boolean
        Dim icmdSaveNew As SqlCommand = Nothing
        Try
            icmdSaveNew = New SqlCommand
            With icmdSaveNew
                .Parameters.Clear()
                .CommandType = CommandType.StoredProcedure
                .CommandText = "DRAVATIX_UPDATE_SCREEN_NAVIGATION"
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue("@Id", _Id)
                .Parameters.AddWithValue("@ApprovalName", _ApprovalName)
                .Parameters.AddWithValue("@ApprovalDesc", _ApprovalDesc)
                .Parameters.AddWithValue("@ProxyCheck", _ProxyCheck)
                .Parameters.AddWithValue("@RecordLocker", 0).Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                Dim iResult As Integer = .Parameters("@RecordLocker").Value
                If iResult <> 0 Then
                    Return False
                End If
                Return True
            End With
        Catch ex As Exception
            GlobalState.LogError(ClsName + "->SavePreEdit", ex.Message(), "")
            Return False
        Finally
            icmdSaveNew = Nothing
        End Try


    End Function

    ''' <summary>
    ''' Reads by the current Key. If no row matches, the fields keep their previous values and the
    ''' function still returns True, so True does not prove that a record was found.
    ''' </summary>
    Public Function Load() As Boolean
        Dim sSqlStmt As String
        Dim adoCommand As SqlCommand = Nothing
        Dim adoReader As SqlDataReader = Nothing

        Try
            sSqlStmt = "select * from LT_SCREEN_NAVIGATION  WITH (NOLOCK) where Id = @Id"

            adoCommand = New SqlClient.SqlCommand
            With adoCommand
                .Parameters.Clear()
                .Parameters.AddWithValue("@Id", _Id)
                .CommandType = CommandType.Text
                .CommandText = sSqlStmt
                .Connection = GlobalState.DatabaseConnection
                adoReader = .ExecuteReader()
            End With

            If adoReader.HasRows Then
                ' With several matching rows, the last row's values win.
                While adoReader.Read()
                    _ApprovalName = adoReader("ApprovalName")
                    _ApprovalDesc = adoReader("ApprovalDesc")
                    _ProxyCheck = adoReader("ProxyCheck")
                End While
            End If
            adoReader.Close()

            Return True
        Catch ex As Exception
            ' This method logs the full exception text and the statement, while the other methods
            ' log only the message.
            GlobalState.LogError(ClsName + "->GetData", ex.ToString(), sSqlStmt)
            Return False
        Finally
            If Not IsNothing(adoReader) Then
                If Not adoReader.IsClosed Then
                    adoReader.Close()
                End If
                adoReader = Nothing
            End If
            adoCommand = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the filled table on success. On failure it returns whatever was built before the
    ''' error, which is Nothing if the error came before the DataTable was created.
    ''' </summary>
    Public Function LoadAll() As DataTable
        Dim sSqlStmt As String
        Dim adoCommand As SqlCommand = Nothing
        Dim adoReader As SqlDataReader = Nothing
        Dim oDatatable As DataTable = Nothing

        Try
            sSqlStmt = "select * from LT_SCREEN_NAVIGATION WITH (NOLOCK)"

            adoCommand = New SqlClient.SqlCommand
            With adoCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSqlStmt
                .Connection = GlobalState.DatabaseConnection
                adoReader = .ExecuteReader()
            End With

            oDatatable = New DataTable
            oDatatable.Rows.Clear()
            oDatatable.Load(adoReader)

            adoReader.Close()
            Return oDatatable
        Catch ex As Exception
            GlobalState.LogError(ClsName + "->LoadDataTable", ex.Message(), sSqlStmt)
            Return oDatatable
        Finally
            If Not IsNothing(adoReader) Then
                If Not adoReader.IsClosed Then
                    adoReader.Close()
                End If
                adoReader = Nothing
            End If
            ' Setting the local to Nothing here does not change the value already chosen by
            ' Return, so callers still receive the table.
            If Not IsNothing(oDatatable) Then
                oDatatable = Nothing
            End If
            adoCommand = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs three statements for the given id, each built from resolved fragments, the id and
    ''' GlobalState.StartDate formatted by RegionalFormats.FormatDisplayDate. They run one after
    ''' another, so if a later one throws, the earlier calls have already been made and the function
    ''' returns False.
    ''' </summary>
    Public Function WriteLog(ByVal iId As Integer) As Boolean
        Dim sSql As String
        Try
            sSql = ProcessMemoryHelper.ResolveName(14820) & iId & ProcessMemoryHelper.ResolveName(14824) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(14828)
            DataAccess.ExecuteNonQuery(sSql)
            sSql = ProcessMemoryHelper.ResolveName(14832) & iId & ProcessMemoryHelper.ResolveName(14836) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(14840)
            DataAccess.ExecuteNonQuery(sSql)
            sSql = ProcessMemoryHelper.ResolveName(14844) & iId & ProcessMemoryHelper.ResolveName(14848) & RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) & ProcessMemoryHelper.ResolveName(14852)
            DataAccess.ExecuteNonQuery(sSql)

            Return True
        Catch ex As Exception
            ' Logged under the ->Delete label.
            GlobalState.LogError(ClsName + "->Delete", ex.Message(), "")
            Return False
        End Try
    End Function
End Class
