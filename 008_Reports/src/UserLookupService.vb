' Looks up a user ID from a user name and posts a notification message for a user ID. It uses
' DatabaseModule helpers that take a dictionary of parameter names and values, plus one direct
' SqlCommand on AppState.DbConnection. Errors go to AppState.HandleError prefixed by ClassName.
' Callers see them only as a False result, or not at all.
Imports System.Data.SqlClient

Public Class UserLookupService

    Dim ClassName As String = Language._ZZ173

    Public Function TryGetUserId(ByVal userName As String, ByRef userId As Integer) As Boolean
        Dim CmdText As String = ""
        Dim CriteriaFields As New Dictionary(Of String, String)
        Dim CommandToExecute As New SqlClient.SqlCommand

        Try
            CmdText = Language._ZZ174
            CriteriaFields.Add(Language._ZZ175, userName)
            ' If this first query returns any row, the lookup stops with False before the ID query
            ' runs, and userId is left unchanged.
            If DatabaseModule.QueryHasRowsWithParameters(CmdText, CriteriaFields) Then Return False
            CmdText = Language._ZZ176
            With CommandToExecute
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = CmdText
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Language._ZZ178, userName)
                ' With no matching row, ExecuteScalar yields Nothing; the function then returns
                ' False and leaves userId untouched.
                Dim ScalarResult As Object = .ExecuteScalar
                If ScalarResult Is Nothing Then Return False
                ' The scalar is converted to Integer implicitly. A DBNull or non-numeric value
                ' throws, and the general Catch then returns False.
                userId = ScalarResult
            End With
            Return True

        Catch ExS As SqlClient.SqlException
            AppState.HandleError(ClassName & Language._ZZ179, ExS.Message, CmdText)
            Return False

        Catch Ex As Exception
            AppState.HandleError(ClassName & Language._ZZ180, Ex.Message, "")
            Return False

        Finally
            CriteriaFields = Nothing
            If Not IsNothing(CommandToExecute) Then
                CommandToExecute.Parameters.Clear()
                CommandToExecute = Nothing
            End If

        End Try
    End Function

    Public Sub PostNotification(ByVal message As String, ByVal userId As Integer)
        Dim CmdText As String = ""
        Dim CriteriaFields As Dictionary(Of String, String) = Nothing

        Try
            ' userId is written straight into the SQL text between two fixed parts; only message
            ' goes through the parameter dictionary.
            CmdText = Language._ZZ181 & userId & Language._ZZ182
            CriteriaFields = New Dictionary(Of String, String)
            With CriteriaFields
                .Clear()
                .Add(Language._ZZ183, message)
            End With
            DatabaseModule.ExecuteNonQueryWithParameters(CmdText, CriteriaFields)

        Catch Ex As Exception
            ' The user ID is passed as the detail text, and the exception is not rethrown, so the
            ' caller gets no sign of failure.
            AppState.HandleError(ClassName & Language._ZZ184, Ex.Message, CStr(userId))

        Finally
            CriteriaFields = Nothing

        End Try
    End Sub

End Class
