' Shows, saves and logs transaction rows for the current client module and shift. FormatGrid binds
' a grid from a string-table query, then hides, aligns and sizes columns by fixed ordinal
' positions. SaveRecord sends RecordDate, Reference, Description and the AppState module and shift
' ids through one SqlCommand field that lasts as long as the object. AppendLog builds its
' statement by joining text around a customer number. SQL failures and other failures are passed
' to AppState.HandleError.
Imports ComponentFactory.Krypton.Toolkit

Public Class TransactionRecord3

#Region " Class Variables - Properties "
	' Private Int's.
	Private Const Col_ID As Integer = 0
	''' <summary>
	''' These ordinals index the bound grid's columns, so they must follow the column order of the
	''' query that FormatGrid binds. Reordering that query would hide or resize the wrong columns.
	''' </summary>
	Private Const Col_Date As Integer = 1
	Private Const Col_NoteBy As Integer = 2
	Private Const Col_Note As Integer = 3
	Private Const Col_TblDatetime As Integer = 4
	Private Const Col_TblNoteBy As Integer = 5

	Public Property RecordDate() As DateTime
	Public Property Description() As String
	Public Property Reference() As String
	Private m_Status As Char
	Public Property RecordCount() As Integer
	Public Property LastError() As String

	' SQL Command Object.
	Private m_SqlCommand As New SqlClient.SqlCommand
#End Region

#Region " Constructor "
	Public Sub New()

	End Sub
#End Region

#Region " Public Methods "
	Public Sub FormatGrid(ByVal a_DTG As KryptonDataGridView)

		Dim l_ColVisibility As String = Resources2.StringTable.GetString2(4224)

		DatabaseModule.BindGridFromQuery(l_ColVisibility, a_DTG, False)

		With a_DTG
			' Align center the Note By cell.
			With .Columns(Col_NoteBy)
				.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
				.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
			End With

			' Hide specific columns.
			.Columns(Col_ID).Visible = False
			.Columns(Col_TblDatetime).Visible = False
			.Columns(Col_TblNoteBy).Visible = False

			' Set specific column widths.
			.Columns(Col_Date).Width = 100
			.Columns(Col_NoteBy).Width = 80
			' The width comes from SalesHelpers.CalculateGridRemainingWidth with the grid, the
			' Note index and 7. It runs after Date is set to 100 and Note By to 80.
			.Columns(Col_Note).Width = SalesHelpers.CalculateGridRemainingWidth(a_DTG, Col_Note, 7)
		End With

	End Sub

	'************************************************************************************
	'*	NAME:	SaveRecord
	'*	DESC:	Save the record row. 
	'************************************************************************************
	Public Function SaveRecord() As Boolean

		Dim l_SqlStmt As String = ""

		Try
			' Save the record data.
			With m_SqlCommand
				l_SqlStmt = Resources2.StringTable.GetString2(4228)
				.CommandText = l_SqlStmt
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text

				' The command is reused across calls, so its parameters are cleared both before
				' the new ones are added and again in Finally.
				Dim prmCollection As SqlClient.SqlParameterCollection
				prmCollection = .Parameters
				prmCollection.Clear()

				' RecordDate is bound as a DateTime value, not as formatted text.
				prmCollection.AddWithValue(Resources2.StringTable.GetString2(4232), RecordDate)
				prmCollection.AddWithValue(Resources2.StringTable.GetString2(4236), Reference)
				prmCollection.AddWithValue(Resources2.StringTable.GetString2(4240), Description)
				prmCollection.AddWithValue(Resources2.StringTable.GetString2(4244), AppState.ClientModuleId)
				prmCollection.AddWithValue(Resources2.StringTable.GetString2(4248), AppState.ShiftId)
			End With

			' execute the query.
			m_SqlCommand.ExecuteNonQuery()

			' Return success.
			Return True

		Catch ex As SqlClient.SqlException
			AppState.HandleError(Resources2.StringTable.GetString2(4252), ex.Message, l_SqlStmt)
			Return False
		Catch ex As Exception
			AppState.HandleError(Resources2.StringTable.GetString2(4256), ex.Message, "")
			Return False
		Finally
			' Clearing in Finally means a failed save leaves no parameters behind for the next
			' call.
			m_SqlCommand.Parameters.Clear()
		End Try

	End Function

	Public Sub AppendLog(ByVal a_cust_num As String)
		Dim l_SqlStmt As String = ""

		Try
			' Each single quote in the customer number is doubled before joining, so AB'C becomes
			' AB''C inside the SQL text.
			l_SqlStmt = Resources2.StringTable.GetString2(4260) & Replace(a_cust_num, "'", "''") & Resources2.StringTable.GetString2(4264)
			DatabaseModule.ExecuteCommand(l_SqlStmt)
		Catch ex As Exception
			AppState.HandleError(Resources2.StringTable.GetString2(4268), ex.Message, l_SqlStmt)
		End Try
	End Sub
#End Region

#Region " Private Methods "
#End Region

#Region " Functions / Methods "
#End Region

End Class
