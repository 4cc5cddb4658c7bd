' Reads and writes a per-user ApprovalNavId in LT_USER_ASSIGNMENT through the indexed ValueAt
' property, whose getter and setter pass the work to two private methods. Reads turn a missing row
' or any error into 0, while writes log and then rethrow, so only the setter can raise an error to
' the caller. Each call creates its own command on the shared GlobalState connection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports App.Localization

Public Class ValueStore
    Private ClsName As String = "SystemSecurityLayer"

    ''' <summary>
    ''' Example: ValueAt(5) reads the value for user 5, and ValueAt(5) = 3 writes 3 for that user.
    ''' </summary>
    Public Property ValueAt(ByVal iUserKey As Integer) As Integer
        Get
            Return getApprovalNavId(iUserKey)
        End Get
        Set(value As Integer)
            setApprovalNavId(iUserKey, value)
        End Set
    End Property

    ''' <summary>
    ''' Only the first returned row is read. No row, or a logged exception, gives 0, so a result of
    ''' 0 cannot be told apart from a stored 0.
    ''' </summary>
    Private Function getApprovalNavId(ByVal iUserKey As Integer) As Integer
        Dim iResultId As Integer
        Dim sSqlStmt As String = ""
        Dim adoCommand As SqlCommand = Nothing
        Dim adoReader As SqlDataReader = Nothing

        Try
            sSqlStmt = "select ApprovalNavId from LT_USER_ASSIGNMENT WITH (NOLOCK) where UserId = @UserId"

            adoCommand = New SqlClient.SqlCommand
            With adoCommand
                .CommandType = CommandType.Text
                .CommandText = sSqlStmt
                .Connection = GlobalState.DatabaseConnection


                Dim oCmdParameters As SqlParameterCollection
                oCmdParameters = .Parameters()
                oCmdParameters.Clear()
                oCmdParameters.AddWithValue("@UserId", iUserKey)

                adoReader = .ExecuteReader()

            End With


            If adoReader.HasRows Then
                adoReader.Read()
                ' The value is converted to Integer implicitly, so a DBNull in this column throws
                ' and ends up as 0 through the catch.
                iResultId = adoReader(ProcessMemoryHelper.ResolveName(15148))
            Else
                iResultId = 0
            End If

            Return iResultId
        Catch ex As SqlException
            GlobalState.LogError(ClsName & "->getApprovalNavId", ex.Message(), "")
            Return 0
        Catch ex As Exception
            GlobalState.LogError(ClsName & "->getApprovalNavId", ex.Message(), "")
            Return 0
        Finally
            If Not IsNothing(adoReader) Then
                If Not adoReader.IsClosed Then
                    adoReader.Close()
                End If
                adoReader = Nothing
            End If

            ' Clears the parameters and drops the command reference; the shared connection is left
            ' open here.
            If Not IsNothing(adoCommand) Then
                adoCommand.Parameters.Clear()
                adoCommand = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' The statement text comes from ResolveName, with the value bound before the user key. Errors
    ''' are logged and then passed on to the caller.
    ''' </summary>
    Private Sub setApprovalNavId(ByVal iUserKey As Integer, ByVal iApprovalNavId As Integer)
        Dim sSqlStmt As String = ""
        Dim adoCommand As SqlCommand = Nothing

        Try

            sSqlStmt = ProcessMemoryHelper.ResolveName(15160)

            adoCommand = New SqlClient.SqlCommand

            With adoCommand
                .CommandType = CommandType.Text
                .CommandText = sSqlStmt
                .Connection = GlobalState.DatabaseConnection

                Dim oCmdParameters As SqlParameterCollection
                oCmdParameters = .Parameters()
                oCmdParameters.Clear()
                oCmdParameters.AddWithValue(ProcessMemoryHelper.ResolveName(15164), iApprovalNavId)
                oCmdParameters.AddWithValue(ProcessMemoryHelper.ResolveName(15168), iUserKey)
                .ExecuteNonQuery()
            End With

        Catch ex As SqlException
            GlobalState.LogError(ClsName & "->setApprovalNavId", ex.Message(), "")
            ' Throw without an argument keeps the original stack trace for the caller.
            Throw
        Catch ex As Exception
            GlobalState.LogError(ClsName & "->setApprovalNavId", ex.Message(), "")
            Throw
        Finally
            If Not IsNothing(adoCommand) Then
                adoCommand.Parameters.Clear()
                adoCommand = Nothing
            End If

        End Try

    End Sub
End Class
