' Runs report queries against the shared connection in AppState.DbConnection and returns the
' results as DataTables, with a category filter held in instance state. SetCategoryId stores a
' value that every method except LogMessage reads afresh, so it must be set before the report call
' it should affect, and it stays in force for later calls. Most methods fill one table with a
' single adapter call. GetDailyBalances and GetRoundedDifferences instead read an employee list
' and run further scalar queries per employee through DatabaseModule, and GetMergedReport joins
' six result sets in memory. All SQL text and column names come from Resources2.StringTable by
' numeric id. Failures go to AppState.HandleError with errorPrefix in front, and each function
' then returns whatever it had built, which may be Nothing or a partial table.
Imports System.Data.SqlClient

Public Class ReportRepository

	' *********************************************************************************
	' ***************************** Class Specific Code  ******************************
	' *********************************************************************************

	'''<summary> Class Constructor </summary>
	Public Sub New()
		MyBase.New()
		' Every catch block in this class puts this value in front of its message, so it must be
		' in place before any report method runs.
		errorPrefix = Resources2.StringTable.GetString2(248040)	' Set error prefix for this class
	End Sub

	''' <summary>
	''' Zero, the default, leaves every query unrestricted. The methods treat only values above zero
	''' as a category filter, except LoadAllRows, whose later two checks accept any non-zero value.
	''' </summary>
	Private categoryId As Integer
	Private errorPrefix As String

	Public Function GetCategoryId() As Integer
		Return categoryId
	End Function

	''' <summary>
	''' The value persists on the instance across calls and is stored as given, with no range check,
	''' so a negative id is kept too.
	''' </summary>
	Public Sub SetCategoryId(ByVal value As Integer)
		categoryId = value
	End Sub


	' Report Related Classes

	Public Function GetDailyBalances(ByVal startDate As Date, ByVal endDate As Date) As DataTable

		' Produces one row per employee from the first query, holding the employee id and a
		' balance. The balance is worked hours minus total hours, both built as running sums of
		' ten scalar queries issued per employee through DatabaseModule.ExecuteScalarString.
		Dim sStatement As String = ""
		Dim cmdTmp As SqlClient.SqlCommand = Nothing
		Dim drwTmp As SqlClient.SqlDataReader = Nothing
		Dim dTotalHours As Double
		Dim dHoursWorked As Double
		Dim varAdd As Double
		Dim dct As Generic.Dictionary(Of String, String) = Nothing
		Dim drwNew As DataRow
		Dim dtTmp As DataTable = Nothing
		Dim dtFinal As DataTable

		Dim EmployeeID As Integer = 0
		Try

			' Create SQL statement
			sStatement = Resources2.StringTable.GetString2(248044)
			' The fragment and the parameter added below are guarded by the same test, so the
			' query text and its parameter collection stay in step.
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248048)	' Add category restriction
			End If

			cmdTmp = New SqlClient.SqlCommand
			With cmdTmp
				' ExecuteReader needs the connection to be open already; nothing in this method
				' opens it, unlike the adapter-based methods, where Fill does.
				.Connection = AppState.DbConnection				' Retrieve connection
				.CommandType = CommandType.Text					' This is a SQL string query
				.CommandText = sStatement						' Set the text of the query
				.Parameters.Clear()								' Clear parameter collection
				If categoryId > 0 Then
					.Parameters.AddWithValue(Resources2.StringTable.GetString2(248052), categoryId) ' Add category
				End If
				' The reader stays open for the whole loop while the per-employee queries run, and
				' it is closed only in the Finally block.
				drwTmp = .ExecuteReader							' Set the Data Reader
			End With

			' Columns added without a type are String columns, so the integer id and the computed
			' Double are stored as their text forms.
			dtTmp = New DataTable
			With dtTmp
				.Columns.Add(Resources2.StringTable.GetString2(248056))
				.Columns.Add(Resources2.StringTable.GetString2(248060))
			End With
			' One dictionary is reused for every query and cleared before each, because Add throws
			' on a key that is already present.
			dct = New Generic.Dictionary(Of String, String)
			While drwTmp.Read()
				' The column value is converted implicitly to Integer, so a DBNull or non-numeric
				' id throws and ends the loop through the generic catch.
				EmployeeID = drwTmp.Item(Resources2.StringTable.GetString2(248064))
				sStatement = Resources2.StringTable.GetString2(248068)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248072), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248076), EmployeeID)
				' The total starts from the scalar result converted implicitly from String to
				' Double. An empty or non-numeric result throws here, whereas the Val calls below
				' turn such text into 0, and Val("12x") into 12.
				dTotalHours = DatabaseModule.ExecuteScalarString(sStatement, dct)

				sStatement = Resources2.StringTable.GetString2(248080)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248084), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248088), EmployeeID)
				dTotalHours = dTotalHours - Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248092)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248096), EmployeeID)
				' This is the only one of the ten queries that takes endDate, and it passes
				' endDate without .Date, so any time part reaches FormatDate.
				dct.Add(Resources2.StringTable.GetString2(248100), DateFormatting.FormatDate(endDate, False, True, True))
				dHoursWorked = Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248104)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248108), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248112), EmployeeID)
				' CDbl, used here and in two later steps, throws InvalidCastException on an empty
				' or non-numeric result and abandons the remaining employees; the Val steps yield
				' 0 instead.
				dHoursWorked = dHoursWorked + CDbl(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248116)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248120), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248124), EmployeeID)
				dHoursWorked = dHoursWorked - Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248128)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248132), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248136), EmployeeID)
				dHoursWorked = dHoursWorked + Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248140)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248144), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248148), EmployeeID)
				dHoursWorked = dHoursWorked - Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248152)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248156), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248160), EmployeeID)
				dHoursWorked = dHoursWorked + CDbl(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248164)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248168), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248172), EmployeeID)
				dHoursWorked = dHoursWorked - Val(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248176)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248180), DateFormatting.FormatDate(startDate.Date, False, True, True))
				dct.Add(Resources2.StringTable.GetString2(248184), EmployeeID)
				dHoursWorked = dHoursWorked + CDbl(DatabaseModule.ExecuteScalarString(sStatement, dct))

				' Example: a total of 40 minus 5 gives 35, and worked hours of 30 + 8 - 2 + 1 - 0
				' + 0 - 0 + 0 give 37. The balance stored for that employee is then 37 - 35 = 2.
				varAdd = dHoursWorked - dTotalHours

				drwNew = dtTmp.NewRow()
				drwNew.Item(Resources2.StringTable.GetString2(248188)) = EmployeeID
				drwNew.Item(Resources2.StringTable.GetString2(248192)) = varAdd
				dtTmp.Rows.Add(drwNew)
			End While

			' The catches also hand back dtTmp. It holds the rows for employees finished before
			' the error, or is Nothing if the failure came before the table was created.
			dtFinal = dtTmp
		Catch ex As SqlException
			' Only the SqlException path passes the statement text to HandleError; other
			' exceptions are reported with an empty statement.
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248196), ex.Message, sStatement)
			dtFinal = dtTmp
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248200), ex.Message, "")
			dtFinal = dtTmp
		Finally
			' The reader is closed here on both the success and the failure paths, and the
			' IsClosed test avoids closing it twice.
			If Not (dct Is Nothing) Then
				dct.Clear()
				dct = Nothing
			End If
			If Not (drwTmp Is Nothing) Then
				If Not drwTmp.IsClosed Then
					drwTmp.Close()
				End If
				drwTmp = Nothing
			End If
			If Not (cmdTmp Is Nothing) Then
				cmdTmp.Parameters.Clear()
				cmdTmp = Nothing
			End If
		End Try

		Return dtFinal
	End Function

	Public Function GetMergedReport(ByVal startDate As Date, ByVal endDate As Date) As DataTable

		' Builds a combined report in three stages. Three main queries and three lookup queries
		' run over the same date range, each main table then gains one column filled from its
		' lookup table, and the three main tables are merged into one.
		Dim sStatement As String = ""
		Dim sDateBegin As String = ""
		Dim sDateEnd As String = ""
		Dim daTmp As SqlClient.SqlDataAdapter = Nothing
		Dim cmdTmp As SqlClient.SqlCommand = Nothing
		Dim drwTmp As SqlClient.SqlDataReader = Nothing
		Dim dtHourOverrides As DataTable = Nothing
		Dim dtAbsenceHours As DataTable = Nothing
		Dim dtTimeCard As DataTable = Nothing
		Dim dtManHours As DataTable = Nothing
		Dim dtManDays As DataTable = Nothing
		Dim dv As DataView = Nothing
		Dim dtFinal As DataTable = Nothing
		Dim dtTemp As DataTable = Nothing
		Dim intX As Integer
		Dim intY As Integer
		Dim intZ As Integer

		Try

			' Create SQL statement
			sDateBegin = DateFormatting.FormatDate(startDate.Date, False, True, True)
			sDateEnd = DateFormatting.FormatDate(endDate.Date, False, True, True)

			' The main statement can receive up to three category fragments but gets a single
			' category parameter, so all of those fragments draw on the one value.
			sStatement = Resources2.StringTable.GetString2(248204)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248208)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248212)
			sStatement = sStatement & Resources2.StringTable.GetString2(248216)
			sStatement = sStatement & Resources2.StringTable.GetString2(248220)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248224)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248228)
			sStatement = sStatement & Resources2.StringTable.GetString2(248232)
			sStatement = sStatement & Resources2.StringTable.GetString2(248236)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248240)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248244)
			sStatement = sStatement & Resources2.StringTable.GetString2(248248)

			dtFinal = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248252), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248256), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248260), categoryId) ' Add category
				End If
			End With
			' Fill opens the connection if it is closed and restores its earlier state afterwards,
			' so this method does not rely on an open connection.
			daTmp.Fill(dtFinal)
			daTmp = Nothing

			' Second main statement, built with the same three insertion points; its table is
			' later enriched from the absence-hours lookup.
			sStatement = Resources2.StringTable.GetString2(248264)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248268)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248272)
			sStatement = sStatement & Resources2.StringTable.GetString2(248276)
			sStatement = sStatement & Resources2.StringTable.GetString2(248280)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248284)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248288)
			sStatement = sStatement & Resources2.StringTable.GetString2(248292)
			sStatement = sStatement & Resources2.StringTable.GetString2(248296)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248300)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248304)
			sStatement = sStatement & Resources2.StringTable.GetString2(248308)

			dtTimeCard = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248312), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248316), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248320), categoryId) ' Add category
				End If
			End With
			daTmp.Fill(dtTimeCard)
			daTmp = Nothing

			' Third main statement, same pattern; its table is later enriched from the man-days
			' lookup.
			sStatement = Resources2.StringTable.GetString2(248324)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248328)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248332)
			sStatement = sStatement & Resources2.StringTable.GetString2(248336)
			sStatement = sStatement & Resources2.StringTable.GetString2(248340)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248344)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248348)
			sStatement = sStatement & Resources2.StringTable.GetString2(248352)
			sStatement = sStatement & Resources2.StringTable.GetString2(248356)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248360)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248364)
			sStatement = sStatement & Resources2.StringTable.GetString2(248368)

			dtManHours = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248372), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248376), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248380), categoryId) ' Add category
				End If
			End With
			daTmp.Fill(dtManHours)
			daTmp = Nothing

			' Each of the three lookup statements takes at most one category fragment; they only
			' supply values for the extra columns added after all six fills.
			sStatement = Resources2.StringTable.GetString2(248384)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248388)	' Add category restriction
			End If
			daTmp = Nothing

			dtHourOverrides = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248392), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248396), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248400), categoryId) ' Add category
				End If
			End With
			daTmp.Fill(dtHourOverrides)
			daTmp = Nothing

			sStatement = Resources2.StringTable.GetString2(248404)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248408)	' Add category restriction
			End If
			daTmp = Nothing

			dtAbsenceHours = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248412), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248416), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248420), categoryId) ' Add category
				End If
			End With
			daTmp.Fill(dtAbsenceHours)
			daTmp = Nothing

			sStatement = Resources2.StringTable.GetString2(248424)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248428)	' Add category restriction
			End If
			daTmp = Nothing

			dtManDays = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248432), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248436), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248440), categoryId) ' Add category
				End If
			End With
			daTmp.Fill(dtManDays)
			daTmp = Nothing

			' The new column is typed String by default and receives a value only where a lookup
			' row matches; unmatched rows keep DBNull.
			dtFinal.Columns.Add(Resources2.StringTable.GetString2(248444))
			dv = dtHourOverrides.DefaultView
			For intX = 0 To dtFinal.Rows.Count - 1
				' The filter is a fixed prefix followed by Val of the row's key, so the key is
				' compared as a number and a blank or non-numeric key becomes 0. If several lookup
				' rows match, dv(0) takes the first in the view's order.
				dv.RowFilter = Resources2.StringTable.GetString2(248448) & Val(dtFinal.Rows(intX).Item(Resources2.StringTable.GetString2(248452)))
				If dv.Count > 0 Then
					dtFinal.Rows(intX).Item(Resources2.StringTable.GetString2(248456)) = dv(0).Item(Resources2.StringTable.GetString2(248460))
				End If
			Next

			' Columns for the second and third main tables are added up front, before either of
			' their lookup loops runs.
			dtTimeCard.Columns.Add(Resources2.StringTable.GetString2(248464))
			dtManHours.Columns.Add(Resources2.StringTable.GetString2(248468))
			dv = Nothing
			dv = dtAbsenceHours.DefaultView
			For intY = 0 To dtTimeCard.Rows.Count - 1
				' Same lookup pattern as the first loop, copying a value from the absence-hours
				' table into each time-card row.
				dv.RowFilter = Resources2.StringTable.GetString2(248472) & Val(dtTimeCard.Rows(intY).Item(Resources2.StringTable.GetString2(248476)))
				If dv.Count > 0 Then
					dtTimeCard.Rows(intY).Item(Resources2.StringTable.GetString2(248480)) = dv(0).Item(Resources2.StringTable.GetString2(248484))
				End If
			Next

			dv = Nothing
			' Each pass overwrites RowFilter on the view now in use, so no filter carries over
			' from the previous loop's view.
			dv = dtManDays.DefaultView
			For intZ = 0 To dtManHours.Rows.Count - 1
				dv.RowFilter = Resources2.StringTable.GetString2(248488) & Val(dtManHours.Rows(intZ).Item(Resources2.StringTable.GetString2(248492)))
				If dv.Count > 0 Then
					dtManHours.Rows(intZ).Item(Resources2.StringTable.GetString2(248496)) = dv(0).Item(Resources2.StringTable.GetString2(248500))
				End If
			Next

			' Merge data sets
			dtTemp = New DataTable
			' With preserveChanges True, Merge copies each source's columns into dtTemp by name
			' and adds any it lacks. Since Fill set no primary key, rows are appended rather than
			' matched. Same-named columns with different data types make Merge throw.
			dtTemp.Merge(dtFinal, True)
			dtTemp.Merge(dtTimeCard, True)
			dtTemp.Merge(dtManHours, True)
			' The Finally block clears the local references only after this value is captured, so
			' the caller still receives dtTemp.
			Return dtTemp
		Catch ex As SqlException
			' dtTemp is created just before the merges, so a failure in any query or lookup step
			' returns Nothing from these catches.
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248504), ex.Message, sStatement)
			Return dtTemp
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248508), ex.Message, "")
			Return dtTemp
		Finally
			If Not (dtFinal Is Nothing) Then
				dtFinal = Nothing
			End If

			If Not (dtTimeCard Is Nothing) Then
				dtTimeCard = Nothing
			End If

			If Not (dtManHours Is Nothing) Then
				dtManHours = Nothing
			End If
			If Not (daTmp Is Nothing) Then
				daTmp = Nothing
			End If
			If Not (drwTmp Is Nothing) Then
				If Not drwTmp.IsClosed Then
					drwTmp.Close()
				End If
				drwTmp = Nothing
			End If
			If Not (cmdTmp Is Nothing) Then
				cmdTmp.Parameters.Clear()
				cmdTmp = Nothing
			End If
		End Try
	End Function

	Public Function GetRangeTable(ByVal startDate As Date, ByVal endDate As Date) As DataTable
		' Runs one date-range query, with optional category fragments, and returns the filled
		' table.
		Dim sStatement As String = ""
		Dim sDateBegin As String = ""
		Dim sDateEnd As String = ""
		Dim daTmp As SqlClient.SqlDataAdapter = Nothing
		Dim dtAbsences As DataTable = Nothing

		Try

			sDateBegin = DateFormatting.FormatDate(startDate.Date, False, True, True)
			sDateEnd = DateFormatting.FormatDate(endDate.Date, False, True, True)

			' Two fragments can be inserted but only one category parameter is added, so both
			' fragments share it.
			sStatement = Resources2.StringTable.GetString2(248512)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248516)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248520)
			sStatement = sStatement & Resources2.StringTable.GetString2(248524)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248528)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248532)

			dtAbsences = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248536), sDateBegin)
				.AddWithValue(Resources2.StringTable.GetString2(248540), sDateEnd)
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248544), categoryId)
				End If
			End With
			daTmp.Fill(dtAbsences)

			' If Fill fails, the catches return the empty or partly filled table created above; a
			' failure in FormatDate returns Nothing.
			Return dtAbsences
		Catch ex As SqlException
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248548), ex.Message, sStatement)
			Return dtAbsences
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248552), ex.Message, "")
			Return dtAbsences
		Finally
			If Not (daTmp Is Nothing) Then
				daTmp = Nothing
			End If
		End Try
	End Function

	Public Function GetRangeRows(ByVal startDate As Date, ByVal endDate As Date) As DataTable
		' Same shape as GetRangeTable with its own statement, but the two dates are formatted
		' inline rather than held in variables first.
		Dim sStatement As String = ""
		Dim daTmp As SqlClient.SqlDataAdapter = Nothing
		Dim dtNextDates As DataTable = Nothing


		Try
			sStatement = Resources2.StringTable.GetString2(248556)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248560)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248564)
			sStatement = sStatement & Resources2.StringTable.GetString2(248568)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248572)	' Add category restriction
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248576)

			dtNextDates = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248580), DateFormatting.FormatDate(startDate.Date, False, True, True))
				.AddWithValue(Resources2.StringTable.GetString2(248584), DateFormatting.FormatDate(endDate.Date, False, True, True))
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248588), categoryId)
				End If
			End With
			daTmp.Fill(dtNextDates)

			Return dtNextDates
		Catch ex As SqlException
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248592), ex.Message, sStatement)
			Return dtNextDates
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248596), ex.Message, "")
			Return dtNextDates
		Finally
			If Not (daTmp Is Nothing) Then
				daTmp = Nothing
			End If
		End Try
	End Function

	Public Function GetRoundedDifferences(ByVal startDate As Date) As Object

		' Returns, typed as Object, a table with one row per employee from the first query. Each
		' row holds the employee id and the integer difference between two per-employee scalar
		' results.
		Dim sStatement As String = ""
		Dim dHoursWorked As Double
		Dim dAddOns As Double
		Dim varAdd As Integer = 0
		Dim dct As Generic.Dictionary(Of String, String) = Nothing
		Dim drwNew As DataRow
		Dim cmdTmp As SqlClient.SqlCommand = Nothing
		Dim drwTmp As SqlClient.SqlDataReader = Nothing
		' Created at declaration, so the returned value is never Nothing, even when the first
		' query fails.
		Dim dtTmp As New DataTable
		Dim dtFinal As Object

		Dim EmployeeID As Integer = 0
		Try
			' Create SQL statement
			sStatement = Resources2.StringTable.GetString2(248600)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248604)	' Add category restriction
			End If

			cmdTmp = New SqlClient.SqlCommand
			With cmdTmp
				.Connection = AppState.DbConnection				' Retrieve connection
				.CommandType = CommandType.Text					' This is a SQL string query
				.CommandText = sStatement						' Set the text of the query
				.Parameters.Clear()								' Clear parameter collection
				If categoryId > 0 Then
					.Parameters.AddWithValue(Resources2.StringTable.GetString2(248608), categoryId) ' Add category
				End If
				' As in GetDailyBalances, the connection must already be open here, and the reader
				' stays open while the per-employee queries run.
				drwTmp = .ExecuteReader							' Set the Data Reader
			End With

			With dtTmp
				' Untyped columns, so the id and the rounded difference are stored as strings.
				.Columns.Add(Resources2.StringTable.GetString2(248612))
				.Columns.Add(Resources2.StringTable.GetString2(248616))
			End With

			While drwTmp.Read()
				EmployeeID = drwTmp.Item(Resources2.StringTable.GetString2(248620))
				' A new dictionary is created for each employee, and only the last one is cleared
				' in Finally.
				dct = New Generic.Dictionary(Of String, String)

				' The employee id is joined into the statement text, while the date travels
				' through the dictionary as a parameter.
				sStatement = Resources2.StringTable.GetString2(248624) & EmployeeID & Resources2.StringTable.GetString2(248628)
				dct.Clear()
				dct.Add(Resources2.StringTable.GetString2(248632), DateFormatting.FormatDate(startDate.Date, False, True, True))
				' CDbl throws on an empty or non-numeric result, which ends the loop through the
				' generic catch and returns the rows built so far.
				dHoursWorked = CDbl(DatabaseModule.ExecuteScalarString(sStatement, dct))

				sStatement = Resources2.StringTable.GetString2(248636) & EmployeeID & Resources2.StringTable.GetString2(248640)
				' QueryString receives no parameters here, and Val turns an empty or non-numeric
				' result into 0.
				dAddOns = Val(DatabaseModule.QueryString(sStatement))
				' CInt rounds to the nearest integer, sending halves to the even value: 7.5
				' add-ons minus 5 worked gives 2.5, stored as 2, while 3.5 would become 4. A
				' difference beyond the Integer range throws OverflowException.
				varAdd = CInt(dAddOns - dHoursWorked)

				drwNew = dtTmp.NewRow()
				drwNew.Item(Resources2.StringTable.GetString2(248644)) = EmployeeID
				drwNew.Item(Resources2.StringTable.GetString2(248648)) = varAdd
				dtTmp.Rows.Add(drwNew)
			End While
			dtFinal = dtTmp
		Catch ex As SqlException
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248652), ex.Message, sStatement)
			dtFinal = dtTmp
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248656), ex.Message, "")
			dtFinal = dtTmp
		Finally
			If Not (dct Is Nothing) Then
				dct.Clear()
				dct = Nothing
			End If
			If Not (drwTmp Is Nothing) Then
				If Not drwTmp.IsClosed Then
					drwTmp.Close()
				End If
				drwTmp = Nothing
			End If
			If Not (cmdTmp Is Nothing) Then
				cmdTmp.Parameters.Clear()
				cmdTmp = Nothing
			End If
		End Try

		Return dtFinal
	End Function

	Public Function LoadAllRows() As DataTable
		' Builds its statement with the category id written straight into the text instead of
		' bound, then fills a table with no parameters.
		Dim sStatement As String = ""
		Dim daTmp As SqlClient.SqlDataAdapter = Nothing
		Dim dtApprovals As DataTable = Nothing

		Try
			sStatement = Resources2.StringTable.GetString2(248660)
			' This test needs a positive id while the later two accept any non-zero id, so a
			' negative id skips this fragment but adds the other two.
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248664) & categoryId & Resources2.StringTable.GetString2(248668)
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248672)
			sStatement = sStatement & Resources2.StringTable.GetString2(248676)
			sStatement = sStatement & Resources2.StringTable.GetString2(248680)
			If categoryId <> 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248684) & categoryId & Resources2.StringTable.GetString2(248688)
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248692)
			sStatement = sStatement & Resources2.StringTable.GetString2(248696)
			sStatement = sStatement & Resources2.StringTable.GetString2(248700)
			If categoryId <> 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248704) & categoryId & ""
			End If

			dtApprovals = New DataTable
			' This adapter constructor wraps the text and connection in its own select command.
			daTmp = New SqlClient.SqlDataAdapter(sStatement, AppState.DbConnection)
			daTmp.Fill(dtApprovals)

			Return dtApprovals
		Catch ex As SqlException
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248708), ex.Message, sStatement)
			Return dtApprovals
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248712), ex.Message, "")
			Return dtApprovals
		Finally
			If Not (daTmp Is Nothing) Then
				daTmp = Nothing
			End If
		End Try
	End Function

	Public Function GetDateRangeTable(ByVal startDate As Date, ByVal endDate As Date) As DataTable
		' One query over the date range with at most one category fragment and one bound category
		' parameter.
		Dim sStatement As String = ""
		Dim daTmp As SqlClient.SqlDataAdapter = Nothing
		Dim dtResults As DataTable = Nothing

		Try
			sStatement = Resources2.StringTable.GetString2(248716)
			If categoryId > 0 Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248720) ' Add category restriction to query
			End If
			sStatement = sStatement & Resources2.StringTable.GetString2(248724)

			dtResults = New DataTable
			daTmp = New SqlClient.SqlDataAdapter
			daTmp.SelectCommand = New SqlClient.SqlCommand(sStatement, AppState.DbConnection)
			With daTmp.SelectCommand.Parameters
				.Clear()
				.AddWithValue(Resources2.StringTable.GetString2(248728), DateFormatting.FormatDate(startDate.Date, False, True, True))
				.AddWithValue(Resources2.StringTable.GetString2(248732), DateFormatting.FormatDate(endDate.Date, False, True, True))
				If categoryId > 0 Then
					.AddWithValue(Resources2.StringTable.GetString2(248736), categoryId)
				End If
			End With
			daTmp.Fill(dtResults)

			' On failure the catches return the empty or partly filled table, or Nothing if
			' formatting a date failed first.
			Return dtResults

		Catch ex As SqlException
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248740), ex.Message, sStatement)
			Return dtResults
		Catch ex As Exception
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248744), ex.Message, "")
			Return dtResults
		Finally
			If Not (daTmp Is Nothing) Then
				daTmp = Nothing
			End If
		End Try
	End Function

	Public Sub LogMessage(ByVal lookupControl As Object, Optional ByVal firstOption As Boolean = False, Optional ByVal secondOption As Boolean = False, _
	   Optional ByVal omitFilter As Boolean = False, Optional ByVal addCondition As Boolean = False)
		' Assembles a statement from a base fragment plus up to two optional ones and passes it to
		' DatabaseModule.BindLookupControl, together with the target control and the two option
		' flags.
		Dim sStatement As String = ""
		Try
			sStatement = Resources2.StringTable.GetString2(248748)
			' addCondition places its fragment before the filter fragment, and omitFilter
			' suppresses the filter, which gives four possible statement variants.
			If addCondition Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248752)
			End If
			If Not omitFilter Then
				sStatement = sStatement & Resources2.StringTable.GetString2(248756)
			End If
			DatabaseModule.BindLookupControl(sStatement, lookupControl, firstOption, secondOption)
		Catch ex As Exception
			' Errors here are reported with an empty statement, and nothing is returned to the
			' caller.
			AppState.HandleError(errorPrefix & Resources2.StringTable.GetString2(248760), ex.Message, "")
		End Try
	End Sub

End Class
