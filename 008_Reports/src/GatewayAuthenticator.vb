' Checks a donation amount against the payment gateway's ASIPG object and reduces the outcome to a
' Boolean. Each call builds a new ASIPG object from the company, server, database and login values
' held in AppState. It then calls the object's AuthenticateUser with two string-table values, the
' client module id, the amount and the reference date. A zero ErrorCode yields True. Any other
' code is turned into text by SalesHelpers.GetErrorMessage, shown in an error box, and yields
' False. Exceptions go to AppState.HandleError and also yield False.
Imports ComponentFactory.Krypton.Toolkit

Public Class GatewayAuthenticator

#Region " Class Variables - Properties "
	Public Property Credential() As String
#End Region

#Region " Constructor "
	Public Sub New()

	End Sub
#End Region

#Region " Public Methods "
	Public Function AuthenticateUser(ByVal a_DonationAmount As String) As Boolean

		Dim l_zaldetiaPayGate As ZALDETIAPaymentGateway.ASIPG
		Dim l_zaldetiaResult As ZALDETIAPaymentGateway.ASIPG.Result

		Try

			' AppState is read when the object is built, so changed settings are used on the next
			' call.
			l_zaldetiaPayGate = New ZALDETIAPaymentGateway.ASIPG(AppState.CompanyID, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

			l_zaldetiaResult = l_zaldetiaPayGate.AuthenticateUser(Resources2.StringTable.GetString2(4208), Resources2.StringTable.GetString2(4212), AppState.ClientModuleId, a_DonationAmount, AppState.ReferenceDate)

			' we did not get a perfect result, determine why and warn the user
			If l_zaldetiaResult.ErrorCode <> 0 Then
				Dim l_msg As String = ""

				l_msg = SalesHelpers.GetErrorMessage(l_zaldetiaResult.ErrorCode)
				zaldetiaMsgBox.Show(l_msg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

				Return False
			End If

			Return True

		Catch ex As SqlClient.SqlException
			' exception Occured. Message it.
			AppState.HandleError(Resources2.StringTable.GetString2(4216), ex.Message, "")
			Return False
		Catch ex As Exception
			' exception Occured. Message it.
			AppState.HandleError(Resources2.StringTable.GetString2(4220), ex.Message, "")
			Return False
		Finally
			' Clearing happens in Finally, so it runs on every exit path, including the early
			' Return False and both catch blocks.
			l_zaldetiaPayGate = Nothing
			l_zaldetiaResult = Nothing
		End Try

	End Function

#End Region

#Region " Private Methods "
#End Region

#Region " Functions / Methods "

#End Region

End Class
