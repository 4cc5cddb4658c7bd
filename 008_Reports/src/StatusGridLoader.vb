' Fills five unit grids from the database and wraps two further database operations. LoadUnitGrids
' runs two queries assembled from string-table fragments. The first routes each row by its status
' into the grids for statuses 4, 5, 1 and 3. The second appends status-2 rows to the incoming grid
' and rewrites matching rows already in the status-3 grid, so the two must run in that order. Both
' queries bind StatusFilter and AppState.ReferenceDate, and the grids are addressed by the column
' indexes SetupColumns creates. ExecuteUnitUpdate calls a stored procedure, and
' HasAuthorizeMismatch compares two summed totals; errors go to AppState.HandleError instead of
' being thrown.
Imports ELTETIX.Libraries
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Public Class StatusGridLoader
	''' <summary>
	''' Bound as a query parameter in both queries of LoadUnitGrids; it starts at 0 from the
	''' constructor, so set it before loading if another filter is needed.
	''' </summary>
	Private m_StatusFilter As Integer

	Public Sub New()
		m_StatusFilter = 0
	End Sub

	Public Property StatusFilter() As Integer
		Get
			Return Me.m_StatusFilter
		End Get
		Set(ByVal value As Integer)
			Me.m_StatusFilter = value
		End Set
	End Property

	''' <summary>
	''' Each grid must already have the five columns from SetupColumns, because every row is written
	''' by cell index 0 to 4. The grids are only mutated, never replaced, so ByRef is not needed for
	''' the changes to reach the caller.
	''' </summary>
	Public Sub LoadUnitGrids(ByRef incomingGrid As KryptonDataGridView, ByRef statusFourGrid As KryptonDataGridView, ByRef statusFiveGrid As KryptonDataGridView, ByRef statusOneGrid As KryptonDataGridView, ByRef statusThreeGrid As KryptonDataGridView)
		Dim sql As String = ""
		Dim status As Integer = 0
		Dim cmd As SqlClient.SqlCommand = Nothing
		Dim incomingReader As SqlClient.SqlDataReader = Nothing
		Dim unitReader As SqlClient.SqlDataReader = Nothing
		Dim index As Integer

		Try
			'-- Clear the DGV:
			incomingGrid.Rows.Clear()
			statusFourGrid.Rows.Clear()
			statusFiveGrid.Rows.Clear()
			statusThreeGrid.Rows.Clear()
			statusOneGrid.Rows.Clear()

			sql = Resources2.StringTable.GetString2(9952)
			' The extra fragment is added only when GracePeriodDays is above 1, so a value of 0 or
			' 1 gives the same text.
			If AppState.GracePeriodDays > 1 Then sql = sql & Resources2.StringTable.GetString2(9956)
			' The status numbers 1, 4, 5 and 3 are spliced in as literal text between fragments
			' and match the four Case branches below; a row with any other status would be read
			' but placed in no grid.
			sql = sql & Resources2.StringTable.GetString2(9960) & CType(1, String) & _
			Resources2.StringTable.GetString2(9964) & CType(4, String) & _
			Resources2.StringTable.GetString2(9968) & CType(5, String) & _
			Resources2.StringTable.GetString2(9972) & CType(3, String) & _
			Resources2.StringTable.GetString2(9976)

			sql = sql & Resources2.StringTable.GetString2(9980)

			'-- Create an instance of the SQL command object and set its properties:
			cmd = New SqlClient.SqlCommand
			With cmd
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = sql

				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(9984), m_StatusFilter)
				' The reference date is passed as the string DateFormatting.FormatDate produces,
				' not as a Date value.
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(9988), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))

				unitReader = .ExecuteReader()
			End With

			While unitReader.Read()
				' A DBNull status cannot be cast to Integer; it ends the load through the general
				' Exception handler, leaving the grids with whatever rows were added so far.
				status = CType(unitReader(Resources2.StringTable.GetString2(9992)), Integer)
				Select Case status
					Case 4
						' Each branch adds a blank row and fills cells of the last row through
						' RowCount - 1. This relies on AllowUserToAddRows being False, as
						' SetupColumns sets it; with the placeholder new row present, RowCount - 1
						' would point at the placeholder instead.
						statusFourGrid.Rows.Add()
						statusFourGrid(0, statusFourGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(9996))
						statusFourGrid(1, statusFourGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10000))
						statusFourGrid(2, statusFourGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10004))
						statusFourGrid(3, statusFourGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10008))
						statusFourGrid(4, statusFourGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10012))
						' Column 1 is resized after every added row rather than once after the
						' loop, so its width always reflects the grid as it now stands.
						statusFourGrid.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(statusFourGrid, 1, 9)
					Case 5
						statusFiveGrid.Rows.Add()
						statusFiveGrid(0, statusFiveGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10016))
						statusFiveGrid(1, statusFiveGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10020))
						statusFiveGrid(2, statusFiveGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10024))
						statusFiveGrid(3, statusFiveGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10028))
						statusFiveGrid(4, statusFiveGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10032))
						statusFiveGrid.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(statusFiveGrid, 1, 9)
					Case 1
						statusOneGrid.Rows.Add()
						statusOneGrid(0, statusOneGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10036))
						statusOneGrid(1, statusOneGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10040))
						statusOneGrid(2, statusOneGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10044))
						statusOneGrid(3, statusOneGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10048))
						statusOneGrid(4, statusOneGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10052))

						statusOneGrid.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(statusOneGrid, 1, 9)

					Case 3
						statusThreeGrid.Rows.Add()
						statusThreeGrid(0, statusThreeGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10056))
						statusThreeGrid(1, statusThreeGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10060))
						statusThreeGrid(2, statusThreeGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10064))
						statusThreeGrid(3, statusThreeGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10068))
						statusThreeGrid(4, statusThreeGrid.RowCount - 1).Value = unitReader(Resources2.StringTable.GetString2(10072))

						statusThreeGrid.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(statusThreeGrid, 1, 9)
				End Select
			End While
			' The first reader must be closed before the second ExecuteReader on the same
			' connection. Unless that connection allows multiple active result sets, a second open
			' reader makes ExecuteReader fail.
			unitReader.Close()

			'-- Now get the incoming product:
			sql = Resources2.StringTable.GetString2(10076)
			If AppState.GracePeriodDays <> 1 Then sql = sql & Resources2.StringTable.GetString2(10080)

			sql = sql & Resources2.StringTable.GetString2(10084) & CType(2, String) & _
			Resources2.StringTable.GetString2(10088) & CType(3, String) & _
			Resources2.StringTable.GetString2(10092)

			If AppState.GracePeriodDays <> 1 Then sql = sql & Resources2.StringTable.GetString2(10096)

			sql = sql & Resources2.StringTable.GetString2(10100) & Resources2.StringTable.GetString2(10104)

			With cmd
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = sql

				' The command is reused, so the parameters from the first query are cleared before
				' these six are bound.
				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10108), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Gauged)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10112), ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Unloaded)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10116), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10120), AppState.MinValue)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10124), AppState.MaxValue)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10128), m_StatusFilter)

				incomingReader = .ExecuteReader()
			End With

			While incomingReader.Read()

				status = CType(incomingReader(Resources2.StringTable.GetString2(10132)), Integer)
				' Status 2 rows become new rows in the incoming grid, and status 3 rows only
				' update rows the first query already put in the status-3 grid. Any other status
				' is ignored.
				Select Case status
					Case 2
						incomingGrid.Rows.Add()
						incomingGrid(0, incomingGrid.RowCount - 1).Value = incomingReader(Resources2.StringTable.GetString2(10136))
						' Comparing the .Date part drops the time of day. A row whose date is the
						' reference day or the day after, at any hour, gets the prefixed and
						' suffixed text for that day; any other date shows the raw column value.
						If CType(incomingReader(Resources2.StringTable.GetString2(10140)), Date).Date = AppState.ReferenceDate Then
							incomingGrid(1, incomingGrid.RowCount - 1).Value = Resources2.StringTable.GetString2(10144) & incomingReader(Resources2.StringTable.GetString2(10148)) & Resources2.StringTable.GetString2(10152)
						ElseIf CType(incomingReader(Resources2.StringTable.GetString2(10156)), Date).Date = AppState.ReferenceDate.AddDays(1) Then
							incomingGrid(1, incomingGrid.RowCount - 1).Value = Resources2.StringTable.GetString2(10160) & incomingReader(Resources2.StringTable.GetString2(10164)) & Resources2.StringTable.GetString2(10168)
						Else
							incomingGrid(1, incomingGrid.RowCount - 1).Value = incomingReader(Resources2.StringTable.GetString2(10172))
						End If
						incomingGrid(2, incomingGrid.RowCount - 1).Value = incomingReader(Resources2.StringTable.GetString2(10176))
						incomingGrid(3, incomingGrid.RowCount - 1).Value = incomingReader(Resources2.StringTable.GetString2(10180))
						incomingGrid(4, incomingGrid.RowCount - 1).Value = incomingReader(Resources2.StringTable.GetString2(10184))

						incomingGrid.Columns(1).Width = SalesHelpers.CalculateGridRemainingWidth(incomingGrid, 1, 9)

					Case 3
						'-- Get the links from the DGV row where these differ (gauged or unloaded):
						'	Update the text with the correct text in the activity column:
						For index = 0 To statusThreeGrid.Rows.Count - 1
							If statusThreeGrid(3, index).Value = incomingReader(Resources2.StringTable.GetString2(10188)) Then
								' Column 1 is rewritten only for the reference day or the next
								' day; otherwise it keeps the text from the first query, while
								' column 0 is overwritten on every match.
								If CType(incomingReader(Resources2.StringTable.GetString2(10192)), Date).Date = AppState.ReferenceDate Then
									statusThreeGrid(1, index).Value = Resources2.StringTable.GetString2(10196) & incomingReader(Resources2.StringTable.GetString2(10200)) & Resources2.StringTable.GetString2(10204)
								ElseIf CType(incomingReader(Resources2.StringTable.GetString2(10208)), Date).Date = AppState.ReferenceDate.AddDays(1) Then
									statusThreeGrid(1, index).Value = Resources2.StringTable.GetString2(10212) & incomingReader(Resources2.StringTable.GetString2(10216)) & Resources2.StringTable.GetString2(10220)
								End If
								statusThreeGrid(0, index).Value = incomingReader(Resources2.StringTable.GetString2(10224))
							End If
						Next
				End Select
			End While

			cmd.Dispose()
			incomingReader.Close()

		Catch ex As Data.SqlClient.SqlException
			' Only SQL errors pass the assembled query text to HandleError; other exceptions pass
			' an empty string.
			Call AppState.HandleError(Resources2.StringTable.GetString2(10228), ex.Message, sql)
		Catch ex As Exception
			Call AppState.HandleError(Resources2.StringTable.GetString2(10232), ex.Message, "")
		Finally
			' Each reader is closed here only if still open, so an exception thrown mid-read still
			' releases the connection for later commands.
			If Not IsNothing(unitReader) Then
				If Not unitReader.IsClosed Then
					unitReader.Close()
				End If
				unitReader = Nothing
			End If
			If Not IsNothing(incomingReader) Then
				If Not incomingReader.IsClosed Then
					incomingReader.Close()
				End If
				incomingReader = Nothing
			End If
			If Not IsNothing(cmd) Then
				cmd.Parameters.Clear()
				cmd = Nothing
			End If
		End Try
	End Sub

	''' <summary>
	''' Call this once per grid: a second call appends five more columns, while the index-based
	''' settings below would still target the first five.
	''' </summary>
	Public Sub SetupColumns(ByRef grid As KryptonDataGridView)
		Dim header As String = ""

		Try
			With grid
				'-- Add 5 columns to the DGV in order of appearance
				.Columns.Add(Resources2.StringTable.GetString2(10236), Resources2.StringTable.GetString2(10240))
				' The header for the one visible column comes from Localizer message 3, with a
				' string-table token in it replaced by AppState.AppName.
				header = Localizer.GetMessage(3, Resources2.StringTable.GetString2(10244))
				header = Replace(header, Resources2.StringTable.GetString2(10248), AppState.AppName)
				.Columns.Add(Resources2.StringTable.GetString2(10252), header)
				.Columns.Add(Resources2.StringTable.GetString2(10256), Resources2.StringTable.GetString2(10260))
				.Columns.Add(Resources2.StringTable.GetString2(10264), Resources2.StringTable.GetString2(10268))
				.Columns.Add(Resources2.StringTable.GetString2(10272), Resources2.StringTable.GetString2(10276))
				.RowHeadersVisible = False
				' Disabling the new-row placeholder is what makes RowCount - 1 in LoadUnitGrids
				' point at the row just added.
				.AllowUserToAddRows = False
				.AllowUserToDeleteRows = False
				.AllowUserToResizeRows = False
				.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
				.BackgroundColor = Color.White
				.MultiSelect = True
				.Columns(1).ReadOnly = True
				' Columns 0, 2, 3 and 4 are hidden but still hold data. LoadUnitGrids matches on
				' column 3 and overwrites column 0, so the visible grid shows only column 1 at 108
				' pixels, with no header row.
				.Columns(3).Visible = False
				.Columns(2).Visible = False
				.Columns(4).Visible = False
				.Columns(0).Visible = False
				.ColumnHeadersVisible = False
				.Columns(1).Width = 108
			End With

		Catch ex As Exception
			Call AppState.HandleError(Resources2.StringTable.GetString2(10280), ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Returns True only when the stored procedure runs without an exception and its output code is
	''' 0. Every failure path calls HandleError and returns False.
	''' </summary>
	Public Function ExecuteUnitUpdate(ByVal statusCode As Integer, ByVal firstFlag As Boolean, ByVal secondFlag As Boolean, ByVal thirdFlag As Boolean, ByVal fourthFlag As Boolean, ByVal fifthFlag As Boolean, ByVal sixthFlag As Boolean, Optional ByVal sequence As Integer = 0) As Boolean
		Dim cmd As SqlClient.SqlCommand = Nothing
		Dim parameterText As String = ""
		Dim returnCode As Integer
		Dim libraryCommon As ELTETIX.Libraries.Common

		Try
			' A negative sequence is clamped, so -3 is sent as 0; the default of 0 passes through
			' unchanged.
			If sequence < 0 Then sequence = 0
			'-- Create a SQL command and populate it:
			cmd = New SqlClient.SqlCommand
			With cmd
				.CommandType = CommandType.StoredProcedure
				.CommandText = Resources2.StringTable.GetString2(10284)
				.Connection = AppState.DbConnection
				With .Parameters
					.Clear()
					.AddWithValue(Resources2.StringTable.GetString2(10288), AppSettings.ShowParameters)
					.AddWithValue(Resources2.StringTable.GetString2(10292), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
					.AddWithValue(Resources2.StringTable.GetString2(10296), statusCode)
					.AddWithValue(Resources2.StringTable.GetString2(10300), sequence)
					' Each Boolean flag is sent as the integer 1 or 0 rather than as a Boolean.
					.AddWithValue(Resources2.StringTable.GetString2(10304), IIf(firstFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10308), IIf(secondFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10312), IIf(thirdFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10316), IIf(fifthFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10320), IIf(fourthFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10324), IIf(sixthFlag = True, 1, 0))
					.AddWithValue(Resources2.StringTable.GetString2(10328), DateFormatting.FormatDate(CType(AppState.ReferenceDate, String), False, True, True))
					.AddWithValue(Resources2.StringTable.GetString2(10332), AppState.ClientModuleId)
					' returnCode is never assigned, so the parameter starts at 0. Direction is set
					' on the SqlParameter that AddWithValue returns, which marks it as an output
					' the procedure fills in.
					.AddWithValue(Resources2.StringTable.GetString2(10336), returnCode).Direction = ParameterDirection.Output
				End With

				libraryCommon = New ELTETIX.Libraries.Common
				' The parameter text is captured before execution, so both the output-code failure
				' path and the exception handlers can include the inputs in their error reports.
				parameterText = libraryCommon.GetCommandParameters(cmd)
				libraryCommon = Nothing

				.ExecuteNonQuery()

				' Any nonzero value read back here counts as failure and is reported with the
				' parameter text.
				If .Parameters(Resources2.StringTable.GetString2(10340)).Value <> 0 Then
					Call AppState.HandleError(Resources2.StringTable.GetString2(10344), CType(Resources2.StringTable.GetString2(10348) & .Parameters(Resources2.StringTable.GetString2(10352)).Value, String), Resources2.StringTable.GetString2(10356) & parameterText)
					Return False
				End If

			End With
			Return True

		Catch ex As SqlClient.SqlException
			Call AppState.HandleError(Resources2.StringTable.GetString2(10360), ex.Message, Resources2.StringTable.GetString2(10364) & parameterText)
			Return False
		Catch ex As Exception
			Call AppState.HandleError(Resources2.StringTable.GetString2(10368), ex.Message, Resources2.StringTable.GetString2(10372) & parameterText)
			Return False
		Finally
			If Not IsNothing(cmd) Then
				cmd.Parameters.Clear()
				cmd = Nothing
			End If
		End Try
	End Function

	''' <summary>
	''' Returns True when the two totals differ, when either query returns no row, or when an error
	''' occurs. Only the first two cases show the warning box; an error shows only HandleError.
	''' </summary>
	Private Function HasAuthorizeMismatch(ByVal agreementId As Integer) As Boolean
		Dim adapter As SqlClient.SqlDataAdapter = Nothing
		Dim authorizedTable As DataTable = Nothing
		Dim ticketTable As DataTable = Nothing
		Dim sql As String = ""
		Dim mismatch As Boolean = False
		Dim authorizedTotal As Double
		Dim ticketTotal As Double

		Try
			'-- Create a table and fill it with a command which sums the gal for 
			'	the authorized PO:
			authorizedTable = New DataTable

			'-- Create a table to use for the Weigh ticket amount:
			ticketTable = New DataTable

			sql = Resources2.StringTable.GetString2(10376)
			adapter = New SqlClient.SqlDataAdapter
			adapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
			With adapter.SelectCommand
				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10380), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10384), agreementId)
			End With
			' Both queries bind the same Authorized status and agreementId, and each fills its own
			' table; only the first row of each is read.
			adapter.Fill(authorizedTable)
			adapter.Dispose()

			sql = Resources2.StringTable.GetString2(10388)
			adapter = New SqlClient.SqlDataAdapter
			adapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
			With adapter.SelectCommand
				.Parameters.Clear()
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10392), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Authorized)
				.Parameters.AddWithValue(Resources2.StringTable.GetString2(10396), agreementId)
			End With
			adapter.Fill(ticketTable)
			adapter.Dispose()

			If authorizedTable.Rows.Count > 0 And ticketTable.Rows.Count > 0 Then
				' A DBNull total counts as 0, so a NULL sum on both sides compares as equal.
				If IsDBNull(authorizedTable.Rows(0)(Resources2.StringTable.GetString2(10400))) Then
					authorizedTotal = 0
				Else
					authorizedTotal = Val(authorizedTable.Rows(0)(Resources2.StringTable.GetString2(10404)))
				End If

				If IsDBNull(ticketTable.Rows(0)(Resources2.StringTable.GetString2(10408))) Then
					ticketTotal = 0
				Else
					' Only the ticket total is made positive. For example, an authorized total of
					' 1000 and a ticket total of -1000 compare equal, while 1000 against 999.5 is
					' a mismatch.
					ticketTotal = Math.Abs(Val(ticketTable.Rows(0)(Resources2.StringTable.GetString2(10412))))
				End If

				' The two Double values are compared exactly, with no tolerance.
				If authorizedTotal = ticketTotal Then
					mismatch = False
				Else
					mismatch = True
				End If
			Else
				'-- If no PO record is present, set the boolean to true and put up the message
				mismatch = True
			End If

			If mismatch = True Then
				' The warning joins two localized messages with a string-table separator and is
				' shown before the result is returned.
				zaldetiaMsgBox.Show(Localizer.GetMessage(299, Resources2.StringTable.GetString2(10416)) & Resources2.StringTable.GetString2(10420) & Localizer.GetMessage(300, Resources2.StringTable.GetString2(10424)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If

			Return mismatch

		Catch ex As Data.SqlClient.SqlException
			Call AppState.HandleError(Resources2.StringTable.GetString2(10428), ex.Message, "")
			' Errors return True, so callers treat a failed check the same as a mismatch.
			Return True
		Catch ex As Exception
			Call AppState.HandleError(Resources2.StringTable.GetString2(10432), ex.Message, "")
			Return True
		Finally
			If Not IsNothing(authorizedTable) Then authorizedTable = Nothing
			If Not IsNothing(ticketTable) Then ticketTable = Nothing
			If Not IsNothing(adapter) Then adapter = Nothing
		End Try
	End Function

End Class
