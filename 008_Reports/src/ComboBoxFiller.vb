' Fills a combo box with one item per query row; both the query text and the column read from each
' row come from the resource string table.
Imports ELTETIX.Libraries
Imports System.Data.SqlClient

Public Class ComboBoxFiller
	Public Sub FillComboBox(ByVal combo As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
		Dim sql As String = ""
		Dim cmd As SqlClient.SqlCommand = Nothing
		Dim reader As SqlClient.SqlDataReader = Nothing

		Try
			sql = Resources2.StringTable.GetString2(10436)

			'-- Create an instance of SQL command object and reader now that we have all the info:
			cmd = New SqlClient.SqlCommand
			With cmd
				.Parameters.Clear()
				.CommandText = sql
				.CommandType = CommandType.Text
				.Connection = AppState.DbConnection
				reader = .ExecuteReader
			End With

			With combo
				' Items are cleared only after ExecuteReader succeeds, so a failing query keeps
				' the old items, while an error during reading leaves a partial list.
				.Items.Clear()
				While reader.Read()
					.Items.Add(reader(Resources2.StringTable.GetString2(10440)))
				End While
			End With

			reader.Close()

			Exit Sub

		Catch ex As Data.SqlClient.SqlException
			Call AppState.HandleError(Resources2.StringTable.GetString2(10444), ex.Message, sql)
		Catch ex As Exception
			Call AppState.HandleError(Resources2.StringTable.GetString2(10448), ex.Message, "")
		Finally
			If Not IsNothing(reader) Then
				If Not reader.IsClosed Then reader.Close()
				reader = Nothing
			End If
			If Not IsNothing(cmd) Then
				cmd.Parameters.Clear()
				cmd = Nothing
			End If
		End Try
	End Sub

End Class
