' Loads a key/value settings table into memory at construction and exposes it through the indexed
' Setting property. Reads look a key up in the cached DataTable by its primary key. Writes go
' straight to the database through SetAccountAttributeData and leave the cache untouched, so a
' value written later reads back as the old one until a new ValueTable is built. SendReport passes
' an id and the formatted GlobalState.StartDate to DataAccess as named values.
Imports System.Data.SqlClient
Imports App.Localization

Public Class ValueTable

#Region "Variables Locales"

    Private cscReader As SqlDataReader
    Private cscDataTable As DataTable

#End Region


#Region "Metodos Publicas"

    ''' <summary>
    ''' Sets the primary key on one column so Rows.Find can search by it. If loading or the column
    ''' lookup fails, the error is only logged, and later lookups end in GetValueOption's catch and
    ''' return "".
    ''' </summary>
    Public Sub New()

        Dim ObjetosProcesar() As DataColumn
        Dim strSql As String = ""

        ReDim ObjetosProcesar(0)

        Try
            strSql = ProcessMemoryHelper.ResolveName(14100)


            cscDataTable = New DataTable


            GlobalState.DatabaseAdapter = New SqlDataAdapter(strSql, GlobalState.DatabaseConnection)
            GlobalState.DatabaseAdapter.Fill(cscDataTable)
            ' The adapter is disposed right after Fill, so GlobalState.DatabaseAdapter is left
            ' holding a disposed object.
            GlobalState.DatabaseAdapter.Dispose()

            ObjetosProcesar(0) = cscDataTable.Columns(ProcessMemoryHelper.ResolveName(14104))
            cscDataTable.PrimaryKey = ObjetosProcesar


        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(14108) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try

    End Sub

    Public Sub SendReport(ByVal id As Integer)

        Try

            Dim datas As New Dictionary(Of String, String)
            Dim link As String = ProcessMemoryHelper.ResolveName(14112)

            ' The Integer id is converted to a string because the dictionary holds string values.
            datas.Add(ProcessMemoryHelper.ResolveName(14116), id)
            datas.Add(ProcessMemoryHelper.ResolveName(14120), RegionalFormats.FormatDisplayDate(GlobalState.StartDate, False))

            DataAccess.ExecuteNonQueryWithParams(link, datas)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Runs the first statement and, only when it affects no rows, runs a second statement with the
    ''' same two values. A SqlException is logged and rethrown to the caller of the Setting setter,
    ''' while other exceptions are logged and swallowed.
    ''' </summary>
    Private Sub SetAccountAttributeData(ByVal attribute As String, ByVal data As Object)

        Try

            Dim lcscmd As SqlCommand = GlobalState.DatabaseCommand
            Dim sqlstr As String
            Dim icount As Integer

            sqlstr = ProcessMemoryHelper.ResolveName(14124)

            lcscmd.CommandType = CommandType.Text
            lcscmd.CommandText = sqlstr
            lcscmd.Connection = GlobalState.DatabaseConnection
            Dim lcsprm As SqlParameterCollection = lcscmd.Parameters
            lcsprm.Clear()
            lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(14128), attribute)
            lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(14132), data)
            icount = lcscmd.ExecuteNonQuery()
            If icount = 0 Then
                sqlstr = ProcessMemoryHelper.ResolveName(14136)
                lcscmd.CommandType = CommandType.Text
                lcscmd.CommandText = sqlstr
                lcscmd.Connection = GlobalState.DatabaseConnection
                lcsprm = lcscmd.Parameters
                lcsprm.Clear()
                lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(14140), attribute)
                lcsprm.AddWithValue(ProcessMemoryHelper.ResolveName(14144), data)
                lcscmd.ExecuteNonQuery()
            End If


            lcscmd = Nothing

        Catch ex As SqlException

            GlobalState.LogError(ex.Source, ex.Message, "")
            Throw

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        Finally

            GlobalState.DatabaseCommand.Parameters.Clear()

        End Try

    End Sub

#End Region


#Region "Propiedades Publicas"

    ''' <summary>
    ''' Get reads the cache filled in New, and Set writes only to the database.
    ''' </summary>
    Public Property Setting(ByVal info As String) As Object
        Get
            Return GetValueOption(info)
        End Get
        Set(ByVal data As Object)
            SetAccountAttributeData(info, data)
        End Set
    End Property

    Private Function GetValueOption(ByVal options As String) As Object

        Dim acount As DataRow
        Dim ind As String = options

        Try

            acount = cscDataTable.Rows.Find(ind)

            If Not acount Is Nothing Then

                ' The column value comes back as an Object and may be DBNull, while a key with no
                ' matching row yields "".
                Return acount(ProcessMemoryHelper.ResolveName(14148))

            End If

            Return ""

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ProcessMemoryHelper.ResolveName(14152), ex.Message, "")
            Return ""
        Finally
            acount = Nothing
        End Try

    End Function

#End Region


End Class
