' Keeps a sync position made of LastSyncDate, SyncToken and a private update date, and reads and
' writes it through string-table SQL. LoadSyncState fills all three from the first row its query
' returns. HasRecordsSince can add the private update date to its filter, and replaces
' LastSyncDate with the first matching row's date. SubmitRequest writes LastSyncDate and SyncToken
' back. NotifyChange and LoadGrid stand apart, running a keyed update and binding a grid. All
' failures are passed to AppState.HandleError rather than rethrown.
Imports ComponentFactory.Krypton.Toolkit

Public Class SyncTracker
	Public Property LastSyncDate() As DateTime
	Public Property SyncToken() As String
	''' <summary>
	''' Set only by LoadSyncState and read only by HasRecordsSince when a_upd is 1. Until
	''' LoadSyncState has found a row, it holds the Date default of 1 January 0001.
	''' </summary>
	Private m_UpdateDate As DateTime

#Region " Constructor "
	Public Sub New()

	End Sub
#End Region

	Public Function SubmitRequest(ByVal a_req_id As Integer) As Boolean

		Dim l_SqlStmt As String = ""
		Dim l_Parameters As Dictionary(Of String, String) = Nothing

		Try
			l_SqlStmt = Resources2.StringTable.GetString2(4272)
			l_Parameters = New Dictionary(Of String, String)
			With l_Parameters
				.Clear()
				' LastSyncDate is turned to text with CStr and then
				' DateFormatting.FormatDate(False, True, True). LoadSyncState and HasRecordsSince
				' format their date parameters the same way.
				.Add(Resources2.StringTable.GetString2(4276),
				DateFormatting.FormatDate(CStr(LastSyncDate), False, True, True))
				.Add(Resources2.StringTable.GetString2(4280), SyncToken)
			End With

			' The Boolean from ExecuteNonQueryWithParameters is passed straight back. False also
			' comes from the catch block.
			Return DatabaseModule.ExecuteNonQueryWithParameters(l_SqlStmt, l_Parameters)

		Catch ex As Exception
			AppState.HandleError(Resources2.StringTable.GetString2(4284), ex.Message, "")
			Return False
		Finally
			l_Parameters = Nothing
		End Try

	End Function

	Public Sub NotifyChange(ByVal custNum As String, ByVal custName As String)
		Dim l_SqlStmt As String = ""
		Dim l_Parameters As Dictionary(Of String, String) = New Dictionary(Of String, String)

		Try

			' In VB a Nothing string compares equal to "", so both Nothing and an empty customer
			' number skip the update without any message.
			If custNum <> "" Then
				' Update the record.
				l_SqlStmt = Resources2.StringTable.GetString2(4288)
				l_Parameters.Add(Resources2.StringTable.GetString2(4292), custNum)

				' The statement goes through ReplaceParameterTokens before it is run. The Boolean
				' that ExecuteNonQueryWithParameters returns is not checked here.
				DatabaseModule.ReplaceParameterTokens(l_Parameters, l_SqlStmt, Resources2.StringTable.GetString2(4296))

				DatabaseModule.ExecuteNonQueryWithParameters(l_SqlStmt, l_Parameters)
			End If

		Catch ex As SqlClient.SqlException
			' exception occured. Msg it.
			AppState.HandleError(Resources2.StringTable.GetString2(4300), ex.Message, l_SqlStmt)

		Catch ex As Exception
			' exception Occured. Msg it.
			AppState.HandleError(Resources2.StringTable.GetString2(4304), ex.Message, "")

		Finally
			l_Parameters = Nothing
		End Try

	End Sub

	Public Sub LoadGrid(ByVal dataGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
		Try
			Dim DKC_ColVisibility As String = Resources2.StringTable.GetString2(4308)

			DatabaseModule.BindGridFromQuery(DKC_ColVisibility, dataGrid, True)

		Catch ex As Exception
			' The exception's Source is appended to the caption text.
			AppState.HandleError(Resources2.StringTable.GetString2(4312) & ex.Source, ex.Message, "")
		End Try

	End Sub

	''' <summary>
	''' Only a_upd = 1 adds the extra clause and the third date parameter. For example, a_upd = 0 or
	''' 2 sends just the two date parameters.
	''' </summary>
	Public Function HasRecordsSince(ByVal a_yday As DateTime, ByVal a_tday As DateTime, ByVal a_upd As Integer) As Boolean

		Dim l_SqlStmt As String = ""

		Dim l_cmd As SqlClient.SqlCommand = Nothing
		Dim l_rdr As SqlClient.SqlDataReader = Nothing

		Try
			l_SqlStmt = Resources2.StringTable.GetString2(4316)

			If a_upd = 1 Then
				l_SqlStmt &= Resources2.StringTable.GetString2(4320)
			End If

			l_cmd = New SqlClient.SqlCommand

			With l_cmd
				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(4324),
				DateFormatting.FormatDate(CStr(a_yday), False, True, True))
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(4328),
				DateFormatting.FormatDate(CStr(a_tday), False, True, True))

				If a_upd = 1 Then
					.Parameters.AddWithValue(Resources2.StringTable.GetString2(4332),
					DateFormatting.FormatDate(CStr(m_UpdateDate), False, True, True))
				End If

				.CommandType = CommandType.Text
				.CommandText = l_SqlStmt
				.Connection = AppState.DbConnection

				l_rdr = .ExecuteReader
			End With

			' did we read any records?
			If l_rdr.HasRows Then
				' The loop body returns on its first pass, so only the first row updates
				' LastSyncDate. That value goes Date to text, through FormatDate twice with
				' different first flags, and back to Date.
				Do While l_rdr.Read

					LastSyncDate = CDate(DateFormatting.FormatDate(DateFormatting.FormatDate(CStr(CDate(l_rdr(Resources2.StringTable.GetString2(4336)))), False, True, True), True, True, True))

					' The reader is closed before returning. Finally checks IsClosed, so it is not
					' closed twice.
					l_rdr.Close()
					Return True
				Loop
			End If

			l_rdr.Close()
			Return False

		Catch ex As Exception
			' The catch has no Return, so the function gives the Boolean default, False.
			' LastSyncDate may already have been changed if the failure came after the assignment.
			AppState.HandleError(Resources2.StringTable.GetString2(4340), ex.Message, l_SqlStmt)
		Finally
			If Not IsNothing(l_rdr) Then
				If Not l_rdr.IsClosed Then
					l_rdr.Close()
				End If
				l_rdr = Nothing
			End If
			l_cmd = Nothing
		End Try

	End Function

	Public Function LoadSyncState() As Boolean

		Dim l_SqlStmt As String = ""

		Dim l_cmd As SqlClient.SqlCommand = Nothing
		Dim l_rdr As SqlClient.SqlDataReader = Nothing

		Try
			l_SqlStmt = Resources2.StringTable.GetString2(4344)

			l_cmd = New SqlClient.SqlCommand

			With l_cmd

				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(4348),
				DateFormatting.FormatDate(CStr(LastSyncDate), False, True, True))

				.CommandType = CommandType.Text
				.CommandText = l_SqlStmt
				.Connection = AppState.DbConnection

				l_rdr = .ExecuteReader

			End With

			' did we read any records?
			If l_rdr.HasRows Then
				' Only the first row is read. When no rows come back, all three values keep their
				' earlier contents and the method still returns True.
				l_rdr.Read()
				m_UpdateDate = CDate(l_rdr(Resources2.StringTable.GetString2(4352)))
				LastSyncDate = CDate(l_rdr(Resources2.StringTable.GetString2(4356)))
				SyncToken = CStr(l_rdr(Resources2.StringTable.GetString2(4360)))

			End If

			l_rdr.Close()
			Return True

		Catch ex As Exception
			AppState.HandleError(Resources2.StringTable.GetString2(4364), ex.Message, l_SqlStmt)
			Return False
		Finally
			If Not IsNothing(l_rdr) Then
				If Not l_rdr.IsClosed Then
					l_rdr.Close()
				End If
				l_rdr = Nothing
			End If
			l_cmd = Nothing
		End Try

	End Function
End Class
