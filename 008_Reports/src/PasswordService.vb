' Changes a user's password through an ASIPG object from ZALDETIAPaymentGateway. It also inserts
' one row that links a user ID to a record ID, using a text SqlCommand on the shared
' AppState.DbConnection. Both methods report failure only as False. A gateway error code is shown
' in a warning box, while exceptions go to AppState.HandleError with ClassName as a prefix.
Imports ZALDETIAPaymentGateway
Imports torvoRio

Imports System.Data.SqlClient

Public Class PasswordService

    ''' <summary>
    ''' ClassName is put in front of every error text this class reports.
    ''' </summary>
    Dim ClassName As String = Language._ZZ163

    Public Function ChangePassword(ByVal newPassword As String, ByVal userName As String) As Boolean
        Dim PMO As ASIPG
        Dim Results As ASIPG.Result

        Try
            Dim ErrorMessage As String
            PMO = New ASIPG(AppState.PaymentGatewayName, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameQuataza, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            With PMO
                ' The new password is given an expiry 90 days after today's date.
                Results = .ChangeUserPassword(Language._ZZ164, Language._ZZ165, AppState.ClientModuleId, userName, newPassword, Today.AddDays(90))
                ' A nonzero code is turned into text by SalesHelpers.GetErrorMessage and shown to
                ' the user. No exception is raised on this path, so HandleError is not called.
                If Results.ErrorCode <> 0 Then
                    ErrorMessage = ""
                    ErrorMessage = SalesHelpers.GetErrorMessage(Results.ErrorCode)
                    zaldetiaMsgBox.Show(ErrorMessage, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End With
            Return True

        Catch ExS As SqlClient.SqlException
            AppState.HandleError(ClassName & Language._ZZ166, ExS.Message, "")
            Return False

        Catch Ex As Exception
            AppState.HandleError(ClassName & Language._ZZ167, Ex.Message, "")
            Return False

        Finally
            ' Finally runs on every exit, including the early Return False, so both references are
            ' always cleared.
            PMO = Nothing
            Results = Nothing

        End Try
    End Function

    ''' <summary>
    ''' The row takes userId, recordId and AppState.ClientModuleId as parameters. The method returns
    ''' True whenever ExecuteNonQuery does not throw, whatever the affected row count.
    ''' </summary>
    Public Function InsertRecord(ByVal userId As Integer, ByVal recordId As Integer) As Boolean
        Dim CmdText As String = ""
        Dim CommandToExecute As SqlClient.SqlCommand = Nothing

        Try
            CmdText = Language._ZZ168
            CommandToExecute = New SqlClient.SqlCommand
            With CommandToExecute
                .CommandType = CommandType.Text
                .CommandText = CmdText
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    .AddWithValue(Language._ZZ169, userId)
                    .AddWithValue(Language._ZZ170, recordId)
                    .AddWithValue(Language._ZZ1382, AppState.ClientModuleId)
                End With
                .ExecuteNonQuery()
            End With
            Return True

        Catch ExS As SqlClient.SqlException
            ' The SQL text is handed to the handler together with the message.
            AppState.HandleError(ClassName & Language._ZZ171, ExS.Message, CmdText)
            Return False

        Catch Ex As Exception
            AppState.HandleError(ClassName & Language._ZZ172, Ex.Message, "")
            Return False

        Finally
            ' The check is needed because the command stays Nothing if the failure came before it
            ' was created.
            If Not IsNothing(CommandToExecute) Then
                CommandToExecute.Parameters.Clear()
                CommandToExecute = Nothing
            End If

        End Try
    End Function

End Class
