Imports System.Data.SqlClient


Public Class DailyReport3
    Private PROC_NAME As String = Resources2.StringTable.GetString2(259440)
    Private m_DayOfMonth As Integer
    Private m_DepartmentList As Dictionary(Of Integer, String)
    Private m_DataTable As DataTable = Nothing


    Public Sub New()
    End Sub

    Public Function GetReport(ByVal dateBegin As Date, ByVal dateEnd As Date) As DataTable
        Try
            ' This value makes CreateDataTable add the two fixed leading columns, so department
            ' columns start at index 2, where the header rename loop in FillDataTable begins.
            m_DayOfMonth = 2

            '--- Get a list of departments, which will become our columns
            GetDepartmentList()
            CreateDataTable()
            FillDataTable(dateBegin, dateEnd)

            ' The helpers report their own errors and do not rethrow, so a failure inside them
            ' still returns the table as far as it was built.
            Return m_DataTable
        Catch ex As Exception
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259444), ex.Message, "")
            Return Nothing
        End Try

    End Function

    Private Sub CreateDataTable()
        Dim oColumns As DataColumnCollection
        Try
            '--- Create the datatable
            m_DataTable = New DataTable
            oColumns = m_DataTable.Columns
            oColumns.Clear()

            ' The two fixed columns are added before any department column, so the department
            ' columns start at index 2.
            If m_DayOfMonth = 2 Then
                oColumns.Add(Resources2.StringTable.GetString2(259448))
                oColumns.Add(Resources2.StringTable.GetString2(259452))
            End If

            '--- Add dynamic department columns
            For Each intKey As Integer In m_DepartmentList.Keys
                ' Columns are named by department ID for now, so rows can be filled by key.
                ' FillDataTable later swaps the IDs for names.
                oColumns.Add(CStr(intKey), Type.GetType(Resources2.StringTable.GetString2(259456)))
            Next

            oColumns = Nothing
        Catch ex As Exception
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259460), ex.Message, "")
        End Try

    End Sub

    Private Sub GetDepartmentList()
        Dim oCmd As SqlCommand = Nothing
        Dim oReader As SqlDataReader = Nothing
        Dim strSQL As String = ""

        Try
            m_DepartmentList = New Dictionary(Of Integer, String)
            m_DepartmentList.Clear()
            strSQL = Resources2.StringTable.GetString2(259464)

            oCmd = New SqlCommand
            With oCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                oReader = .ExecuteReader
                If oReader.HasRows Then
                    While oReader.Read()
                        ' Dictionary.Add throws on a duplicate department ID. The handler below
                        ' then exits and keeps only the departments read so far.
                        m_DepartmentList.Add(CInt(oReader(Resources2.StringTable.GetString2(259468))), CStr(oReader(Resources2.StringTable.GetString2(259472))))
                    End While
                End If
            End With

        Catch exSQL As SqlException
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259476), exSQL.ToString, strSQL)
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259480), ex.ToString, "")
            Exit Sub
        Finally
            If Not IsNothing(oReader) Then
                ' The reader is closed here so the shared connection can run the next command. A
                ' SqlConnection allows only one open reader unless multiple active result sets are
                ' enabled.
                If Not oReader.IsClosed Then oReader.Close()
                oReader = Nothing
            End If

            oCmd = Nothing
        End Try
    End Sub


    Private Sub FillDataTable(ByVal xDateBegin As Date, ByVal xDateEnd As Date)

        Dim oDSRow As DataRow = Nothing
        Dim oDataTable As DataTable = Nothing
        Dim oFilteredTable As DataTable = Nothing
        Dim oDataView As DataView
        Dim strSQL As String = ""
        Dim oDataAdapter As SqlDataAdapter = Nothing
        Dim intKey As Integer

        Dim oRow As DataRow = Nothing
        Dim intDeposit As Integer

        Try

            strSQL = Resources2.StringTable.GetString2(259484)
            strSQL &= Resources2.StringTable.GetString2(259488)
            strSQL &= Resources2.StringTable.GetString2(259492)
            strSQL &= Resources2.StringTable.GetString2(259496)
            strSQL &= Resources2.StringTable.GetString2(259500)
            strSQL &= Resources2.StringTable.GetString2(259504)

            oDataAdapter = New SqlDataAdapter
            oDataAdapter.SelectCommand = New SqlCommand
            With oDataAdapter.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                ' Both dates are passed as parameters rather than joined into the SQL text.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(259508), DateFormatting.FormatDate(CStr(xDateBegin), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(259512), DateFormatting.FormatDate(CStr(xDateEnd), False, True, True))
            End With

            oDataTable = New DataTable
            oDataTable.Rows.Clear()
            oDataAdapter.Fill(oDataTable)

            '--- Set a reference to our view of the retrieved data
            oDataView = oDataTable.DefaultView

            '--- Walk line by line through the requested timespan to fill in data
            Do Until xDateBegin.Date > xDateEnd.Date

                '--- Create a new datarow in memory only at this time
                oRow = m_DataTable.NewRow

                '--- Initialize each column in the new row to zero
                InitializeRow(oRow)

                '--- Insert the day of the month into the row's DAY column
                oRow(Resources2.StringTable.GetString2(259516)) = xDateBegin.Day

                '--- Set a filter condition in preparation for getting only
                '    data that belongs on this row's date
                oDataView.RowFilter = Resources2.StringTable.GetString2(259520) & CStr(xDateBegin.Day) & Resources2.StringTable.GetString2(259524)

                '--- Proceed if previously-retrieved data matches the filtered
                '    criteria
                If oDataView.Count > 0 Then

                    ' ToTable copies only the rows that pass the current filter. The loop below
                    ' reads this copy.
                    oFilteredTable = oDataView.ToTable

                    '--- Add up totals from source data for the filtered scope of xDateBegin
                    '    and add them into corresponding department columns within specific row scope
                    For intDeposit = 0 To oFilteredTable.Rows.Count - 1
                        '--- Create a reference to the data row
                        oDSRow = oFilteredTable.Rows(intDeposit)

                        ' Several source rows can share a department and day, so the next line
                        ' adds each amount to the running total instead of overwriting it.
                        intKey = CInt(oDSRow(Resources2.StringTable.GetString2(259528)))

                        oRow(DATASET_FIELD_PREFIX & CStr(intKey) & DATASET_FIELD_SUFFIX) = Format(Val(oRow(DATASET_FIELD_PREFIX & CStr(intKey) & DATASET_FIELD_SUFFIX)) + Val(oDSRow(Resources2.StringTable.GetString2(259532))), AppState.AmountFormat)

                    Next
                End If

                '--- Remove the filtering criteria to get next rows
                oDataView.RowFilter = ""

                '--- Add new row of data to the datatable
                m_DataTable.Rows.Add(oRow)
                '--- Increment date by one day
                xDateBegin = xDateBegin.AddDays(1)

            Loop

            '--- Update Column Headers to replace ID field with Name field
            Dim intColLoop As Integer
            '--- Loop through all dept columns and update header from ID to Name
            For intColLoop = 2 To m_DataTable.Columns.Count - 1
                ' This relies on every column from index 2 on holding a department ID that is in
                ' the dictionary. An ID that is missing throws, and the catch below then leaves
                ' the remaining headers as IDs.
                m_DataTable.Columns(intColLoop).ColumnName = m_DepartmentList(CInt(m_DataTable.Columns(intColLoop).ColumnName))
            Next

        Catch exSQL As SqlException
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259536), exSQL.Message, strSQL)
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259540), ex.Message, "")
            Exit Sub
        Finally
            oDSRow = Nothing
            oRow = Nothing
            oDataAdapter = Nothing
        End Try

    End Sub

    Private Sub InitializeRow(ByRef oRow As DataRow)
        Dim intColLoop As Integer

        Try
            ' Column 0 is skipped and left for the caller to set. Every other column starts at
            ' zero, so days with no deposits still show zeros.
            For intColLoop = 1 To m_DataTable.Columns.Count - 1
                oRow(intColLoop) = 0
            Next
        Catch ex As Exception
            AppState.HandleError(PROC_NAME & Resources2.StringTable.GetString2(259544), ex.Message, "")
        End Try
    End Sub

End Class
