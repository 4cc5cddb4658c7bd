' Database routines for payment entries, their linked tax lines and a pay-selection grid, all run
' on the shared AppState.DbConnection. Most SQL text comes from the string table, and every
' failure goes to AppState.HandleError and is not rethrown, so callers never see an exception.
' PersistEntry calls SyncPayIds before its own statement, and SyncPayIds calls FindPayId once for
' each tax row it checks. SaveEntryHistory calls DeleteRecord2 before it writes anything.
' LoadPayGrid stands apart: it reads its rows and a few counts, then rebuilds the grid it is
' given.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class AvailabilityUpdater



    ''' <summary>
    ''' Removes an entry in two steps: first the dependent rows through SyncPayIds, then the
    ''' statement from the string table, with RecordId passed as the editing user.
    ''' </summary>
    Public Sub PersistEntry(ByVal BenefitPayID As String)
        Dim strSQL As String
        Dim cmdUpdate As SqlCommand = Nothing

        strSQL = ""
        cmdUpdate = Nothing

        Try
            ' With NewPayID 0, SyncPayIds skips all dictionary work and runs only its single final
            ' statement. SyncPayIds catches its own exceptions, so a failure there does not stop
            ' the statement below from running.
            SyncPayIds(BenefitPayID, 0, Nothing, Nothing)

            strSQL = ResourceStrings.StringTable.GetString2(28260)
            ' If the string-table entry is empty, the statement is skipped without any message.
            If strSQL <> "" Then
                cmdUpdate = New SqlCommand
                With cmdUpdate
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@BenefitPayID", BenefitPayID)
                    .Parameters.AddWithValue("@EditUserID", RecordId)

                    .ExecuteNonQuery()
                End With
            End If

            ' End of prog
        Catch objException As SqlException
            AppState.HandleError(_errorPrefix & ":DeleteBenefitPayment: ", objException.Message, strSQL)
        Catch objException As Exception
            AppState.HandleError(_errorPrefix & ":DeleteBenefitPayment: ", objException.Message, "")
        Finally
            If Not IsNothing(cmdUpdate) Then
                cmdUpdate.Parameters.Clear()
                cmdUpdate = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Deletes tax lines for a payment. When NewPayID is 0 it runs one fixed statement. Otherwise
    ''' it first collects the tax rows that already appear under the new payment, per FindPayId, and
    ''' handles them with a separate statement. It then runs a final statement that leaves out rows
    ''' belonging to NewPayID.
    ''' </summary>
    Public Sub SyncPayIds(ByVal BenefitPayID As String, Optional ByVal NewPayID As Integer = 0, Optional ByVal dicNewPayIDs As Dictionary(Of Integer, Boolean) = Nothing, Optional ByVal dicOldPayIDlist As Dictionary(Of Integer, String) = Nothing)
        Dim strSQL As String
        Dim strSQL2 As String
        Dim intPayID As Integer
        Dim strExclude As String

        strExclude = ""
        intPayID = 0
        Dim sqlCmd As SqlCommand = Nothing
        Dim sqlDR As SqlDataReader = Nothing

        strSQL = ""
        strSQL2 = ""

        Try

            ' A nonzero NewPayID selects the change path. Zero selects the simple delete path in
            ' the Else branch.
            If NewPayID <> 0 Then
                'SQL to get any taxes associated
                If Not IsNothing(dicNewPayIDs) AndAlso dicNewPayIDs.Count > 0 Then
                    strSQL = ResourceStrings.StringTable.GetString2(28280)
                    sqlCmd = New SqlCommand
                    With sqlCmd
                        .CommandText = strSQL
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@BenefitPayID", BenefitPayID)
                        sqlDR = .ExecuteReader
                    End With

                    If sqlDR.HasRows Then
                        While sqlDR.Read
                            ' Val reads only the leading numeric part, so "42abc" gives 42 and a
                            ' non-numeric value gives 0.
                            intPayID = CInt(Val(sqlDR(ResourceStrings.StringTable.GetString2(28288))))

                            If dicNewPayIDs.ContainsKey(intPayID) Then
                                ' An id mapped to False is skipped completely, so it is never
                                ' checked and never added to the list.
                                If dicNewPayIDs(intPayID) Then
                                    ' The old id list is looked up by the same id. If
                                    ' dicOldPayIDlist is Nothing or lacks the key, the lookup
                                    ' throws, and the catch ends the method before the final
                                    ' statement runs.
                                    If FindPayId(NewPayID, dicOldPayIDlist(intPayID)) > 0 Then
                                        If strExclude = "" Then
                                            strExclude = sqlDR(ResourceStrings.StringTable.GetString2(28292))
                                        Else
                                            strExclude = strExclude & "," & sqlDR(ResourceStrings.StringTable.GetString2(28300))
                                        End If
                                    End If
                                End If
                            Else
                                ' An id that is not in the dictionary is checked on its own, as a
                                ' one-item list.
                                If FindPayId(NewPayID, intPayID.ToString) > 0 Then
                                    If strExclude = "" Then
                                        strExclude = sqlDR(ResourceStrings.StringTable.GetString2(28304))
                                    Else
                                        strExclude = strExclude & "," & sqlDR(ResourceStrings.StringTable.GetString2(28312))
                                    End If
                                End If
                            End If
                        End While

                        ' The reader is closed before any further command is run on the same
                        ' shared connection.
                        sqlDR.Close()
                        sqlCmd = Nothing

                        If strExclude <> "" Then
                            ' The collected values are pasted into the text as a comma list and
                            ' closed with a parenthesis. For example, rows with values 12 and 15
                            ' produce "…12,15)".
                            strSQL2 = ResourceStrings.StringTable.GetString2(28316) & strExclude & ")"
                            sqlCmd = New SqlCommand
                            With sqlCmd
                                .CommandText = strSQL2
                                .Connection = AppState.DbConnection
                                .CommandType = CommandType.Text
                                .Parameters.Clear()
                                .Parameters.AddWithValue("@BenefitPayID", BenefitPayID)
                                .ExecuteNonQuery()
                            End With
                        End If
                    End If
                End If

                ' In the change path the final statement gets an extra condition that keeps rows
                ' whose BenefitPayID equals NewPayID.
                strSQL = ResourceStrings.StringTable.GetString2(28328)
                strSQL = strSQL & " AND t1.BenefitPayID <>  " & NewPayID & ")" ' Exclude newly inserted tax lines. This case should only happen on a change

            Else
                strSQL = ResourceStrings.StringTable.GetString2(28340)
            End If

            ' In both paths this final statement runs, bound only to @BenefitPayID.
            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue("@BenefitPayID", BenefitPayID)

                .ExecuteNonQuery()
            End With

            ' End of prog
        Catch objException As Exception
            AppState.HandleError(_errorPrefix & ":DeleteTaxLines ", objException.Message, "")
        Finally
            sqlCmd = Nothing
            If Not IsNothing(sqlDR) Then
                If Not sqlDR.IsClosed Then
                    sqlDR.Close()
                End If
                sqlDR = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Counts the rows in tblServicePayments that belong to NewPayID and whose ServicePayID is one
    ''' of the comma-separated ids. Callers only test whether the result is above 0.
    ''' </summary>
    Public Function FindPayId(ByVal NewPayID As Integer, ByVal strTaxLineIDs As String) As Integer
        Dim strSQL As String
        Dim sqlCmd As SqlCommand
        Dim sqlDR As SqlDataReader = Nothing

        FindPayId = 0

        strSQL = ""

        ' An empty list returns 0 without querying the database.
        If strTaxLineIDs = "" Then
            Exit Function
        End If

        Try
            ' Each item gets its own numbered parameter. For example, "12, 15" gives IN
            ' (@TaxLineID0,@TaxLineID1) with the values "12" and "15".
            Dim arrTaxLineIDs() As String = strTaxLineIDs.Split(","c)
            Dim strInList As String = ""
            Dim intIndex As Integer

            For intIndex = 0 To arrTaxLineIDs.Length - 1
                If intIndex > 0 Then
                    strInList = strInList & ","
                End If
                strInList = strInList & "@TaxLineID" & intIndex
            Next

            ' COUNT returns one row even when nothing matches, so no match reads back as 0.
            strSQL = "SELECT COUNT(TaxLineID) AS TaxLineCount " & _
                            "FROM tblServicePayments " & _
                            "WHERE BenefitPayID = @NewPayID" & _
                            " AND ServicePayID IN (" & _
                            strInList & ")"

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue("@NewPayID", NewPayID)
                For intIndex = 0 To arrTaxLineIDs.Length - 1
                    ' Items are trimmed and passed as strings. An empty item, as in "12,,15",
                    ' becomes an empty-string parameter.
                    .Parameters.AddWithValue("@TaxLineID" & intIndex, arrTaxLineIDs(intIndex).Trim())
                Next

                sqlDR = .ExecuteReader
            End With

            If sqlDR.HasRows Then
                sqlDR.Read()
                FindPayId = CType(sqlDR.Item("TaxLineCount"), Integer)
            Else
                FindPayId = 0
            End If

            ' End of prog
        Catch objException As Exception
            AppState.HandleError(_errorPrefix & ":CheckIfTaxInNewPay ", objException.Message, "")
            ' Zero on error looks the same as no match, so callers treat both as not found.
            FindPayId = 0
        Finally
            ' The reader is closed only if ExecuteReader got far enough to return one.
            If Not IsNothing(sqlDR) Then
                sqlDR.Close()
                sqlDR = Nothing
                sqlCmd = Nothing
            End If
        End Try


    End Function

    ''' <summary>
    ''' Rebuilds grdPay from a four-part query for strCode. It shows a label column and a checkbox
    ''' column, and marks the rows whose id is in arrSelected.
    ''' </summary>
    Public Sub LoadPayGrid(ByRef grdPay As KryptonDataGridView, ByVal strCode As String, ByVal arrSelected As ArrayList)
        Dim bolHasFirst As Boolean
        Dim bolHasSecond As Boolean
        Dim bolHasThird As Boolean
        Dim chkCell As KryptonDataGridViewCheckBoxCell
        Dim sqlDataAdapter As SqlDataAdapter
        Dim dtPay As DataTable
        Dim intRow As Integer
        Dim intFrequency As Integer
        Dim intLoop As Integer
        Dim strSQL As String = ""

        sqlDataAdapter = New SqlDataAdapter
        dtPay = New DataTable

        Try
            ' The query is built from four segments. They differ in an inserted AppState value and
            ' in the literal numbers 0 to 3. strCode is concatenated into each segment as text.
            strSQL = ResourceStrings.StringTable.GetString2(28372) & AppState.ExportFileName & ResourceStrings.StringTable.GetString2(28376) & 0 & ResourceStrings.StringTable.GetString2(28380) & 0 & ResourceStrings.StringTable.GetString2(28384) & strCode & ResourceStrings.StringTable.GetString2(28388)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28392)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28396) & AppState.CodeTitle & ResourceStrings.StringTable.GetString2(28400) & 1 & ResourceStrings.StringTable.GetString2(28404) & 1 & ResourceStrings.StringTable.GetString2(28408) & strCode & ResourceStrings.StringTable.GetString2(28412)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28416)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28420) & AppState.CodeKey & ResourceStrings.StringTable.GetString2(28424) & 1 & ResourceStrings.StringTable.GetString2(28428) & 2 & ResourceStrings.StringTable.GetString2(28432) & strCode & ResourceStrings.StringTable.GetString2(28436)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28440)
            strSQL = strSQL & ResourceStrings.StringTable.GetString2(28444) & strCode & ResourceStrings.StringTable.GetString2(28448) & 3 & ResourceStrings.StringTable.GetString2(28452)

            sqlDataAdapter = New SqlDataAdapter(strSQL, AppState.DbConnection)
            sqlDataAdapter.Fill(dtPay)

            Dim strFirstTable As String = ResourceStrings.StringTable.GetString2(28456)
            ' Each count sets its flag only when it is above zero. Otherwise the flag keeps its
            ' default of False. The three flags decide whether the label rows -1, -2 and -3 get a
            ' checkbox below.
            If DatabaseModule.QueryInt(strFirstTable, ResourceStrings.StringTable.GetString2(28460) & strCode & ResourceStrings.StringTable.GetString2(28464) & 0 & "") > 0 Then
                bolHasFirst = True
            End If

            Dim strSecondTable As String = ResourceStrings.StringTable.GetString2(28468)
            If DatabaseModule.QueryInt(strSecondTable, ResourceStrings.StringTable.GetString2(28472) & strCode & ResourceStrings.StringTable.GetString2(28476) & 1 & "") > 0 Then
                bolHasSecond = True
            End If

            Dim strThirdTable As String = ResourceStrings.StringTable.GetString2(28480)
            If DatabaseModule.QueryInt(strThirdTable, ResourceStrings.StringTable.GetString2(28484) & strCode & ResourceStrings.StringTable.GetString2(28488) & 2 & "") > 0 Then
                bolHasThird = True
            End If

            With grdPay
                ' Columns and rows are cleared first, so calling the method again reloads the grid
                ' instead of adding to it.
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .BackgroundColor = Color.White
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                ' Grid column indices match the DataTable column positions. Cells 0, 1, 4 and 5
                ' are copied below from the same positions.
                .Columns.Add(ResourceStrings.StringTable.GetString2(28492), ResourceStrings.StringTable.GetString2(28496))
                .Columns.Add(ResourceStrings.StringTable.GetString2(28500), ResourceStrings.StringTable.GetString2(28504))
                .Columns.Add(ResourceStrings.StringTable.GetString2(28508), MessageCatalog.GetMessage(96, ResourceStrings.StringTable.GetString2(28512)))
                .Columns.Add(ResourceStrings.StringTable.GetString2(28516), ResourceStrings.StringTable.GetString2(28520))
                .Columns.Add(ResourceStrings.StringTable.GetString2(28524), ResourceStrings.StringTable.GetString2(28528))
                .Columns.Add(ResourceStrings.StringTable.GetString2(28532), ResourceStrings.StringTable.GetString2(28536))

                ' Only the label column 2 and the checkbox column 3 are visible. The hidden
                ' columns carry the row data.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False

                With .Columns(2)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .ReadOnly = True
                End With

                With .Columns(3)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                ' intRow starts at 0 and goes up once per pass, so it always equals intLoop. The
                ' dtPay.Rows(intRow) reads further down therefore refer to the current row.
                For intLoop = 0 To dtPay.Rows.Count - 1
                    .Rows.Add()

                    ' A negative value in column 1 marks a label row, shown in bold and read-only.
                    If dtPay.Rows(intLoop)(1) < 0 Then
                        .Rows(intRow).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Rows(intRow).Cells(2).Style.Font = New Font(.Font, FontStyle.Bold)
                        .Rows(intRow).Cells(2).Value = dtPay.Rows(intLoop)(2)
                        .Rows(intRow).Cells(2).ReadOnly = True
                    End If

                    .Rows(intRow).Cells(1).Value = dtPay.Rows(intLoop)(1)
                    .Rows(intRow).Cells(0).Value = dtPay.Rows(intLoop)(0)
                    .Rows(intRow).Cells(4).Value = dtPay.Rows(intLoop)(4)
                    .Rows(intRow).Cells(5).Value = dtPay.Rows(intLoop)(5)

                    ' For the three known frequencies, rows with a positive id are indented ten
                    ' spaces under their label. A row with some other frequency and a positive id
                    ' gets no text in cell 2.
                    If dtPay.Rows(intLoop)(5) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Weekly Then
                        If dtPay.Rows(intLoop)(1) > 0 Then
                            .Rows(intRow).Cells(2).Value = Space(10) & dtPay.Rows(intLoop)(2)
                        Else
                            .Rows(intRow).Cells(2).Value = dtPay.Rows(intLoop)(2)
                        End If
                    ElseIf dtPay.Rows(intLoop)(5) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly Then
                        If dtPay.Rows(intLoop)(1) > 0 Then
                            .Rows(intRow).Cells(2).Value = Space(10) & dtPay.Rows(intLoop)(2)
                        Else
                            .Rows(intRow).Cells(2).Value = dtPay.Rows(intLoop)(2)
                        End If
                    ElseIf dtPay.Rows(intLoop)(5) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Yearly Then
                        If dtPay.Rows(intLoop)(1) > 0 Then
                            .Rows(intRow).Cells(2).Value = Space(10) & dtPay.Rows(intLoop)(2)
                        Else
                            .Rows(intRow).Cells(2).Value = dtPay.Rows(intLoop)(2)
                        End If
                    End If

                    chkCell = New KryptonDataGridViewCheckBoxCell
                    chkCell.Value = False

                    ' A checkbox goes on every positive-id row, and on a label row only when its
                    ' matching count flag is False. For example, a row with -2 while bolHasSecond
                    ' is True stays read-only and gets no checkbox.
                    If dtPay.Rows(intLoop)(1) > 0 Or ((dtPay.Rows(intRow)(1) = -1 And Not bolHasFirst) Or (dtPay.Rows(intRow)(1) = -2 And Not bolHasSecond) Or (dtPay.Rows(intRow)(1) = -3 And Not bolHasThird)) Then
                        .Rows(intRow).Cells(3) = chkCell
                        ' ArrayList.Contains compares the boxed values with Equals, so the items
                        ' in arrSelected must have the same type as column 1. A selected row is
                        ' tinted, and its checkbox stays False instead of taking the stored value.
                        If arrSelected.Contains(dtPay.Rows(intLoop)(1)) Then
                            .Rows(intRow).Cells(2).Style.BackColor = Color.LightCyan
                            .Rows(intRow).Cells(3).Style.BackColor = Color.LightCyan
                        Else
                            .Rows(intRow).Cells(3).Value = dtPay.Rows(intLoop)(3)
                        End If
                    Else
                        ' A row that fails the test keeps its default cell in column 3, made
                        ' read-only.
                        .Rows(intRow).Cells(3).ReadOnly = True
                    End If

                    intRow = intRow + 1

                    If dtPay.Rows.Count - 1 > intLoop Then
                        intFrequency = CInt(dtPay.Rows(intLoop)(5))
                    End If
                Next

                ' Column 3 gets a fixed width first, and column 2 is then sized by the helper from
                ' the grid.
                .Columns(3).Width = 30
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(grdPay, 2, 9)

                ' The selection the grid makes by default is removed, so no cell shows as selected
                ' after loading.
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).Selected = False
                End If
            End With

        Catch objException As Exception
            ' An exception here leaves the grid partly built, holding the rows added before the
            ' failure.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(28540), objException.Message, "")
        Finally
            sqlDataAdapter = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the stored history for strKey. It first deletes the rows through DeleteRecord2,
    ''' then runs an id-based or date-based statement. It then optionally runs a statement built
    ''' from strCondition, and finally an insert built from strCondition and strValueList.
    ''' </summary>
    Public Sub SaveEntryHistory(ByVal intFirstID As Integer, ByVal intSecondID As Integer, ByVal intThirdID As Integer, ByVal dtmDate As Date, ByVal strKey As String, ByVal strValueList As String, ByVal strCondition As String)
        Dim cmdUpdate As SqlCommand
        Dim dicParams As Dictionary(Of String, String)
        Dim strInsertSQL As String
        Dim strSQL As String = ""

        strInsertSQL = ""
        cmdUpdate = New SqlCommand

        Try
            dicParams = New Dictionary(Of String, String)
            ' DeleteRecord2 catches its own errors, so a failed delete does not stop the steps
            ' that follow.
            DeleteRecord2(strKey)

            ' Only the first positive id counts, in the order first, second, third. The date
            ' branch runs only when all three ids are 0 or less.
            If intFirstID > 0 Then
                strSQL = ResourceStrings.StringTable.GetString2(28544) & strKey & ResourceStrings.StringTable.GetString2(28548) & intFirstID & ""
            ElseIf intSecondID > 0 Then
                strSQL = ResourceStrings.StringTable.GetString2(28552) & strKey & ResourceStrings.StringTable.GetString2(28556) & intSecondID & ""
            ElseIf intThirdID > 0 Then
                strSQL = ResourceStrings.StringTable.GetString2(28560) & strKey & ResourceStrings.StringTable.GetString2(28564) & intThirdID & ""
            Else
                ' Dates after AppState.ReferenceDate are capped to it. A date on or before it
                ' passes through unchanged.
                If dtmDate > AppState.ReferenceDate Then
                    dtmDate = AppState.ReferenceDate
                End If
                strSQL = ResourceStrings.StringTable.GetString2(28568) & strKey & ResourceStrings.StringTable.GetString2(28572) & strKey & ResourceStrings.StringTable.GetString2(28576) & strKey & ResourceStrings.StringTable.GetString2(28580) & strKey & ResourceStrings.StringTable.GetString2(28584)
                dicParams.Clear()
                ' Only this branch puts a parameter in dicParams. The id branches pass an empty
                ' dictionary.
                dicParams.Add(ResourceStrings.StringTable.GetString2(28588), DateFormatting.FormatDate(CStr(dtmDate), False, True, True))
            End If

            DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dicParams)

            ' strSQL is reused. From here it holds the conditional statement, so it starts out
            ' empty.
            strSQL = ""
            If strCondition <> "" Then
                strSQL = ResourceStrings.StringTable.GetString2(28592) & strCondition & ResourceStrings.StringTable.GetString2(28596)
            End If

            strInsertSQL = ResourceStrings.StringTable.GetString2(28600)
            If strCondition <> "" Then
                strInsertSQL = strInsertSQL & ResourceStrings.StringTable.GetString2(28604) & strCondition & ResourceStrings.StringTable.GetString2(28608)
            End If
            ' strCondition and strValueList are inserted into the SQL as raw text, not as
            ' parameters.
            If strValueList <> "" Then
                strInsertSQL = strInsertSQL & ResourceStrings.StringTable.GetString2(28612) & strValueList & ResourceStrings.StringTable.GetString2(28616)
            End If

            ' The same id order as above is used, so both statements target the id that the first
            ' statement used.
            If intFirstID > 0 Then
                strSQL = strSQL & ResourceStrings.StringTable.GetString2(28620) & intFirstID & ResourceStrings.StringTable.GetString2(28624)
                strInsertSQL = strInsertSQL & ResourceStrings.StringTable.GetString2(28628) & intFirstID & ResourceStrings.StringTable.GetString2(28632)
            ElseIf intSecondID > 0 Then
                strSQL = strSQL & ResourceStrings.StringTable.GetString2(28636) & intSecondID & ResourceStrings.StringTable.GetString2(28640)
                strInsertSQL = strInsertSQL & ResourceStrings.StringTable.GetString2(28644) & intSecondID & ResourceStrings.StringTable.GetString2(28648)
            ElseIf intThirdID > 0 Then
                strSQL = strSQL & ResourceStrings.StringTable.GetString2(28652) & intThirdID & ResourceStrings.StringTable.GetString2(28656)
                strInsertSQL = strInsertSQL & ResourceStrings.StringTable.GetString2(28660) & intThirdID & ResourceStrings.StringTable.GetString2(28664)
            End If

            ' The conditional statement runs only when strCondition is not empty. Without it, the
            ' id suffix added to strSQL above is never executed.
            If strCondition <> "" Then
                With cmdUpdate
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(28668), strKey)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(28672), ResourceStrings.StringTable.GetString2(28676))
                    .ExecuteNonQuery()
                End With
            End If

            ' The same command object is reused, so Parameters.Clear is needed before the same
            ' parameter names are added again. The insert always runs.
            With cmdUpdate
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strInsertSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(28680), strKey)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(28684), ResourceStrings.StringTable.GetString2(28688))
                .ExecuteNonQuery()
            End With

        Catch objException As Exception
            ' A failure skips the remaining statements. Statements that already ran stay applied,
            ' because nothing here groups them.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(28692), objException.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a single statement from the string table, bound to strKey. Errors are reported here and
    ''' not passed on.
    ''' </summary>
    Public Sub DeleteRecord2(ByVal strKey As String)
        Dim cmdDelete As SqlCommand
        Dim strSQL As String = ""

        cmdDelete = Nothing

        Try
            strSQL = ResourceStrings.StringTable.GetString2(28696)
            cmdDelete = New SqlCommand
            With cmdDelete
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(28700), strKey)
                .ExecuteNonQuery()
            End With

        Catch objException As Exception
            ' The error text is built from the object's ToString and the name of the current
            ' method, taken by reflection.
            AppState.HandleError(Me.ToString() & ResourceStrings.StringTable.GetString2(28704) & System.Reflection.MethodBase.GetCurrentMethod().Name, objException.Message, "")
        Finally
            If Not IsNothing(cmdDelete) Then
                cmdDelete = Nothing
            End If
        End Try
    End Sub

End Class
