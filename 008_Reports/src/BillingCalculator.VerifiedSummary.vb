' Saves and checks verified summaries and related records through database statements, and builds
' id lists from query results. Codes 1, 2 and 3 in RevType, ReviewType, UpNew or recordType pick
' one of three statement variants. Most statements are built by joining resource strings with
' Offset, ids or quote-doubled text; SaveValue, LoadNameMap, DeleteRecord and the updates in
' RebuildLinks pass values as SqlCommand parameters instead. Each method catches exceptions from
' its main body and reports them through AppState.HandleError instead of throwing. LoadIdLists
' fills the shared Lines and Warnings collections, and ProcessRecordRows sends each fetched row to
' SaveDatedRecord.
Imports System.Data.SqlClient

Partial Public Class BillingCalculator
    ''' <summary>
    ''' Returns True only when the precheck passes, the grouped rows agree with each other and the
    ''' save command runs. Any early exit or caught exception gives False.
    ''' </summary>
    Public Function SaveVerifiedSummary(ByVal xmlStr As String, ByVal RevType As Integer) As Boolean
        Dim sqlComm As SqlCommand = Nothing
        Dim sDataReader As SqlDataReader = Nothing
        Dim sqlDa As SqlDataAdapter = Nothing
        Dim dset As New DataSet
        Dim dTable As DataTable
        Dim row As DataRow
        Dim RowCount As Integer = 0
        Dim nextTable As Integer = 0
        Dim sqlstr As String = ""
        Try
            sqlComm = New SqlCommand()
            Dim TemptName As Integer
            ' RevType 1, 2 or 3 picks the precheck query. Any other value leaves sqlstr empty, and
            ' the Fill below then fails into the Catch.
            If RevType = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35256) & Offset & Resources2.StringTable.GetString2(35260)
            ElseIf RevType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35264) & Offset & Resources2.StringTable.GetString2(35268)
            ElseIf RevType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35272) & Offset & Resources2.StringTable.GetString2(35276)
            End If

            Dim dt As New DataTable

            sqlDa = New SqlDataAdapter(sqlstr, AppState.DbConnection)
            sqlDa.Fill(dt)
            ' The precheck passes with zero or one row. Two or more rows return False before
            ' anything is written.
            If dt.Rows.Count > 1 Then
                SaveVerifiedSummary = False
                Exit Function
            End If
            dt = Nothing
            sqlDa.Dispose()

            dTable = Nothing
            dTable = New DataTable
            ' Every group table gets these same three columns, so the row-by-row comparison
            ' further down reads the same columns in each table.
            dTable.Columns.Add(Resources2.StringTable.GetString2(35280))
            dTable.Columns.Add(Resources2.StringTable.GetString2(35284))
            dTable.Columns.Add(Resources2.StringTable.GetString2(35288))
            If RevType = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35292) & Offset & Resources2.StringTable.GetString2(35296)
            ElseIf RevType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35300) & Offset & Resources2.StringTable.GetString2(35304)
            ElseIf RevType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35308) & Offset & Resources2.StringTable.GetString2(35312)
            End If
            With sqlComm
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlstr
                sDataReader = .ExecuteReader
            End With

            ' Consecutive reader rows that share a grouping value go into one DataTable, and each
            ' group becomes its own table in dset. RowCount counts the tables. For example, keys
            ' A, A, B give a table with two rows and a table with one row, and RowCount is 2.
            If sDataReader.HasRows Then
                sDataReader.Read()
                TemptName = Val(sDataReader.Item(Resources2.StringTable.GetString2(35316)))
                Do
                    Do While TemptName = Val(sDataReader.Item(Resources2.StringTable.GetString2(35344)))
                        row = dTable.NewRow
                        row.Item(Resources2.StringTable.GetString2(35320)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35324)))
                        row.Item(Resources2.StringTable.GetString2(35328)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35332)))
                        row.Item(Resources2.StringTable.GetString2(35336)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35340)))
                        dTable.Rows.Add(row)
                        ' When Read fails there is no more data. nextTable = 1 tells the code
                        ' after the outer loop that this table was already added, so it isn't
                        ' added twice.
                        If sDataReader.Read() = False Then
                            nextTable = 1
                            Exit Do
                        End If
                    Loop

                    dset.Tables.Add(dTable)
                    RowCount = RowCount + 1

                    ' At this point the reader is already on the first row of the next group. That
                    ' row starts the new table here, because Loop While advances before the inner
                    ' loop runs again.
                    If nextTable = 0 Then
                        TemptName = Val(sDataReader.Item(Resources2.StringTable.GetString2(35348)))
                        dTable = Nothing
                        dTable = New DataTable
                        dTable.Columns.Add(Resources2.StringTable.GetString2(35352))
                        dTable.Columns.Add(Resources2.StringTable.GetString2(35356))
                        dTable.Columns.Add(Resources2.StringTable.GetString2(35360))
                        row = dTable.NewRow
                        row.Item(Resources2.StringTable.GetString2(35364)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35368)))
                        row.Item(Resources2.StringTable.GetString2(35372)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35376)))
                        row.Item(Resources2.StringTable.GetString2(35380)) = Val(sDataReader.Item(Resources2.StringTable.GetString2(35384)))
                        dTable.Rows.Add(row)
                    End If
                Loop While sDataReader.Read()
                ' nextTable is still 0 when the outer loop ended on its own Read. In that case the
                ' last group's table was built but not yet added. In the A, A, B example, this is
                ' where table B joins dset.
                If nextTable = 0 Then
                    dset.Tables.Add(dTable)
                    RowCount = RowCount + 1
                End If
            End If
            sDataReader.Close()
            dTable = Nothing
            ' If the reader returned no rows, dset has no tables and this index throws, so the
            ' method returns False through the Catch.
            dTable = dset.Tables(0)
            Dim x As Integer
            ' Row x of the first group is compared with row x of every other group on two columns,
            ' and any difference returns False. A group with fewer rows than the first throws on
            ' Rows(x) and also ends in False. Rows beyond the first group's count are not checked.
            For x = 0 To dTable.Rows.Count - 1
                row = dTable.Rows(x)
                For y = 1 To RowCount - 1
                    If Val(row.Item(Resources2.StringTable.GetString2(35388))) <> Val(dset.Tables(y).Rows(x).Item(Resources2.StringTable.GetString2(35392))) Then
                        SaveVerifiedSummary = False
                        Exit Function
                    End If
                    If Val(row.Item(Resources2.StringTable.GetString2(35396))) <> Val(dset.Tables(y).Rows(x).Item(Resources2.StringTable.GetString2(35400))) Then
                        SaveVerifiedSummary = False
                        Exit Function
                    End If
                Next
            Next

            ' xmlStr is placed inside the SQL text as a literal, so its single quotes are doubled.
            ' Nothing becomes an empty string.
            xmlStr = If(xmlStr, "").Replace("'", "''")
            If RevType = 2 Then
                ' The number joined into the statement comes from the first row of the first group
                ' table.
                sqlstr = Resources2.StringTable.GetString2(35404) & xmlStr & Resources2.StringTable.GetString2(35408) & Val(dTable.Rows(0).Item(Resources2.StringTable.GetString2(35412))) & Resources2.StringTable.GetString2(35416)
            ElseIf RevType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35420) & xmlStr & Resources2.StringTable.GetString2(35424) & Val(dTable.Rows(0).Item(Resources2.StringTable.GetString2(35428))) & Resources2.StringTable.GetString2(35432)
            ElseIf RevType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35436) & xmlStr & Resources2.StringTable.GetString2(35440) & Val(dTable.Rows(0).Item(Resources2.StringTable.GetString2(35444))) & Resources2.StringTable.GetString2(35448)
            End If
            DatabaseModule.ExecuteCommand(sqlstr)
            SaveVerifiedSummary = True
        Catch ex As Exception
            ' sqlstr holds the statement being built or run when the error happened, and it goes
            ' into the error report.
            AppState.HandleError(Caption & Resources2.StringTable.GetString2(35452), ex.Message, sqlstr)
            SaveVerifiedSummary = False
        Finally
            If sDataReader IsNot Nothing Then
                sDataReader.Close()
                sDataReader = Nothing
            End If
            If sqlComm IsNot Nothing Then
                sqlComm = Nothing
            End If
            If sqlDa IsNot Nothing Then
                sqlDa = Nothing
            End If
            dset = Nothing
            dTable = Nothing
            row = Nothing
        End Try
    End Function
    ''' <summary>
    ''' xmlStr is passed as a command parameter, so its quotes are not doubled. Errors are reported,
    ''' but the caller gets no status back.
    ''' </summary>
    Public Sub SaveValue(ByVal xmlStr As String)
        Dim sqlComm As SqlCommand = Nothing
        Dim CommandStr As String = ""
        Try
            CommandStr = Resources2.StringTable.GetString2(35456)
            sqlComm = New SqlCommand
            With sqlComm
                .Parameters.Clear()
                .CommandText = CommandStr
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35460), xmlStr)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35464), ex.Message, CommandStr)
        Finally
            If sqlComm IsNot Nothing Then
                sqlComm = Nothing
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Puts each id from the first query into Lines or Warnings by checking it against ADocuments.
    ''' ADocuments is replaced with a new table filled by the second query. Results reach the caller
    ''' through those collections and the ByRef table.
    ''' </summary>
    Public Function LoadIdLists(ByVal ReviewType As Integer, ByRef ADocuments As DataTable) As Object
        Dim sqlDa As SqlDataAdapter
        Dim sqlstr As String = ""
        Dim sqlDoc As DataTable
        Dim Count1 As Integer
        Count1 = 0
        sqlDa = Nothing
        Try
            sqlDoc = New DataTable
            ' ReviewType is joined into three places in this query, and also into three places in
            ' the ADocuments query below.
            sqlstr = Resources2.StringTable.GetString2(35468) & ReviewType & Resources2.StringTable.GetString2(35472)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35476)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35480) & ReviewType & Resources2.StringTable.GetString2(35484)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35488)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35492) & ReviewType & Resources2.StringTable.GetString2(35496)

            sqlDa = New SqlDataAdapter(sqlstr, AppState.DbConnection)
            sqlDa.Fill(sqlDoc)
            sqlDa.Dispose()
            Count1 = sqlDoc.Rows.Count

            ADocuments = New DataTable
            sqlstr = Resources2.StringTable.GetString2(35500) & ReviewType & Resources2.StringTable.GetString2(35504)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35508)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35512) & ReviewType & Resources2.StringTable.GetString2(35516)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35520)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35524) & ReviewType & Resources2.StringTable.GetString2(35528)

            sqlDa = New SqlDataAdapter(sqlstr, AppState.DbConnection)
            sqlDa.Fill(ADocuments)
            sqlDa.Dispose()
            Dim GroupO As Integer
            Dim user As Integer
            Dim LastGroup As String
            GroupO = 0
            user = 0
            LastGroup = ""
            Dim Single1 As Boolean
            Dim done As Boolean
            done = False
            Single1 = False
            ' For each id (GroupO), ADocuments is scanned as blocks of consecutive rows that share
            ' column 0 (user) and a group value (LastGroup). Single1 records whether the current
            ' block has a row whose value equals GroupO.
            For x = 0 To sqlDoc.Rows.Count - 1
                Single1 = False
                GroupO = sqlDoc.Rows(x).Item(Resources2.StringTable.GetString2(35532))
                For y = 0 To ADocuments.Rows.Count - 1

                    ' A new block starts when user is 0, or when column 0 or the group value
                    ' differs from the current block. user and LastGroup are not reset between
                    ' outer passes, so at y = 0 they still hold the last block from the previous
                    ' pass.
                    If user = 0 Or (ADocuments.Rows(y).Item(0) <> user Or ADocuments.Rows(y).Item(Resources2.StringTable.GetString2(35536)) <> LastGroup) Then
                        ' If a new block starts while the previous block had no match, the scan
                        ' stops and Single1 stays False. y = 0 is exempt because no block comes
                        ' before it.
                        If y > 0 Then
                            If Single1 = False Then Exit For
                        End If
                        Single1 = False
                        user = ADocuments.Rows(y).Item(0)
                        LastGroup = ADocuments.Rows(y).Item(Resources2.StringTable.GetString2(35540))
                    End If
                    If ADocuments.Rows(y).Item(Resources2.StringTable.GetString2(35544)) = GroupO Then
                        Single1 = True
                    End If

                Next

                ' Single1 ends True only when every scanned block contains GroupO. Example: block
                ' one has values 7 and 8, block two has 7. GroupO 7 ends True and goes to
                ' Warnings. GroupO 8 stops at block two with False and goes to Lines.
                If Single1 Then

                    If GroupO > 0 Then
                        ' Warnings only takes ids that are not already in Lines, but Warnings
                        ' itself is not checked for duplicates. An empty ADocuments leaves Single1
                        ' False, so the id goes to Lines.
                        If Lines.Contains(GroupO) = False Then Warnings.Add(GroupO)
                    End If
                Else
                    If Lines.Contains(GroupO) = False Then Lines.Add(GroupO)

                End If

            Next

        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35548), ex.Message, sqlstr)

        Finally
            sqlDoc = Nothing
            If sqlDa IsNot Nothing Then
                sqlDa = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs one of three statements that join FNNum and ReviewType into the SQL text. Errors are
    ''' reported with an empty statement text.
    ''' </summary>
    Public Sub PublishSummary(ByVal FNNum As String, ByVal ReviewType As Integer, ByVal UpNew As Integer)
        Dim updater As AvailabilityUpdater
        Dim sqlstr As String = ""
        updater = New AvailabilityUpdater
        Try

            ' FNNum is placed in the SQL as a quoted literal, so its single quotes are doubled.
            ' Nothing becomes an empty string.
            FNNum = If(FNNum, "").Replace("'", "''")
            ' UpNew 1, 2 or 3 picks the statement. For any other value sqlstr stays empty and is
            ' still passed to ExecuteCommand.
            If UpNew = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35552) & FNNum & Resources2.StringTable.GetString2(35556) & ReviewType & Resources2.StringTable.GetString2(35560)
            ElseIf UpNew = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35564) & FNNum & Resources2.StringTable.GetString2(35568) & ReviewType & Resources2.StringTable.GetString2(35572)
            ElseIf UpNew = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35576) & FNNum & Resources2.StringTable.GetString2(35580) & ReviewType & Resources2.StringTable.GetString2(35584)
            End If
            DatabaseModule.ExecuteCommand(sqlstr)

        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35588), ex.Message, "")

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Fetches the rows for recordType, then saves textValue against each row's id and date through
    ''' SaveDatedRecord.
    ''' </summary>
    Public Sub ProcessRecordRows(ByVal recordType As Integer, ByVal recordId As Integer, ByVal textValue As String)
        Dim sqlDa As SqlDataAdapter
        Dim dt As DataTable
        Dim updater As AvailabilityUpdater
        Dim sqlstr As String = ""
        updater = New AvailabilityUpdater
        dt = New DataTable
        sqlDa = Nothing
        Try
            If recordType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35592) & Offset & ""
            ElseIf recordType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35596) & Offset & ""
            ElseIf recordType = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35600) & Offset & ""
            End If
            sqlDa = New SqlDataAdapter(sqlstr, AppState.DbConnection)
            sqlDa.Fill(dt)
            sqlDa.Dispose()
            For x = 0 To dt.Rows.Count - 1
                ' Type 1 puts the row id in firstId, type 2 in secondId and type 3 in thirdId,
                ' with -1 in the other two, so SaveDatedRecord takes the matching branch. A row id
                ' of 0 or less takes SaveDatedRecord's date branch instead.
                If recordType = 1 Then
                    SaveDatedRecord(CInt(dt.Rows(x).Item(Resources2.StringTable.GetString2(35604))), -1, -1, CDate(dt.Rows(x).Item(Resources2.StringTable.GetString2(35608))), textValue, "", "")
                ElseIf recordType = 3 Then
                    SaveDatedRecord(-1, -1, CInt(dt.Rows(x).Item(Resources2.StringTable.GetString2(35612))), CDate(dt.Rows(x).Item(Resources2.StringTable.GetString2(35616))), textValue, "", "")
                ElseIf recordType = 2 Then
                    SaveDatedRecord(-1, CInt(dt.Rows(x).Item(Resources2.StringTable.GetString2(35620))), -1, CDate(dt.Rows(x).Item(Resources2.StringTable.GetString2(35624))), textValue, "", "")
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35628), ex.Message, "")
        Finally
            If sqlDa IsNot Nothing Then
                sqlDa = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' textValue is doubled for quotes and joined into the SQL. Only the date branch adds a
    ''' parameter. Failures are reported and not returned.
    ''' </summary>
    Public Sub SaveDatedRecord(ByVal firstId As Integer, ByVal secondId As Integer, ByVal thirdId As Integer, ByVal recordDate As Date, ByVal textValue As String, ByVal extra1 As String, ByVal extra2 As String)
        Dim sqlComm As SqlCommand
        Dim params As Dictionary(Of String, String)
        Dim sqlstr2 As String
        Dim sqlstr As String = ""
        sqlstr2 = ""
        sqlComm = New SqlCommand
        Try
            params = New Dictionary(Of String, String)
            textValue = If(textValue, "").Replace("'", "''")
            ' The first positive id, checked in the order firstId, secondId, thirdId, picks the
            ' statement. params stays empty in these three branches.
            If firstId > 0 Then
                sqlstr = Resources2.StringTable.GetString2(35632) & textValue & Resources2.StringTable.GetString2(35636) & firstId & ""
            ElseIf secondId > 0 Then
                sqlstr = Resources2.StringTable.GetString2(35640) & textValue & Resources2.StringTable.GetString2(35644) & secondId & ""
            ElseIf thirdId > 0 Then
                sqlstr = Resources2.StringTable.GetString2(35648) & textValue & Resources2.StringTable.GetString2(35652) & thirdId & ""
            Else
                ' The date is capped at AppState.ReferenceDate. A recordDate later than the
                ' reference date becomes the reference date, and an earlier one is kept.
                If recordDate > AppState.ReferenceDate Then
                    recordDate = AppState.ReferenceDate
                End If
                ' textValue appears four times in this statement. The date is not joined into the
                ' text; it goes in as the one entry in params.
                sqlstr = Resources2.StringTable.GetString2(35656) & textValue & Resources2.StringTable.GetString2(35660) & textValue & Resources2.StringTable.GetString2(35664) & textValue & Resources2.StringTable.GetString2(35668) & textValue & Resources2.StringTable.GetString2(35672)
                params.Add(Resources2.StringTable.GetString2(35676), DateFormatting.FormatDate(CStr(recordDate), False, True, True))
            End If
            DatabaseModule.ExecuteNonQueryWithParameters(sqlstr, params)
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35680), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the string that QueryString gives for id under recordType. If an exception occurs
    ''' the result is never assigned, so the caller gets Nothing.
    ''' </summary>
    Private Function LookupValueText(ByVal id As Integer, ByVal recordType As Integer) As String
        Dim sqlstr As String = ""
        Try
            If recordType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35684) & id & Resources2.StringTable.GetString2(35688)
            ElseIf recordType = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35692) & id & Resources2.StringTable.GetString2(35696)
            ElseIf recordType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35700) & id & Resources2.StringTable.GetString2(35704)
            End If
            LookupValueText = DatabaseModule.QueryString(sqlstr)
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35708), ex.Message, "")
        End Try
    End Function
    Public Function LoadNameMap(ByVal recordType As Integer, ByVal searchValue As String, ByVal id As Integer) As Dictionary(Of Integer, String)
        Dim sqlComm As SqlCommand
        Dim sDataReader As SqlDataReader
        Dim names As Dictionary(Of Integer, String)
        Dim sqlstr As String = ""
        sDataReader = Nothing
        sqlComm = Nothing
        Try
            names = New Dictionary(Of Integer, String)
            names.Clear()
            sqlComm = New SqlCommand
            ' The query is a fixed start, a recordType-specific part with id, two fixed parts,
            ' then a second recordType-specific part with id. An unknown recordType adds neither
            ' specific part.
            sqlstr = Resources2.StringTable.GetString2(35712)
            If recordType = 1 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35716) & id & Resources2.StringTable.GetString2(35720)
            ElseIf recordType = 3 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35724) & id & Resources2.StringTable.GetString2(35728)
            ElseIf recordType = 2 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35732) & id & Resources2.StringTable.GetString2(35736)
            End If
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35740)
            sqlstr = sqlstr & Resources2.StringTable.GetString2(35744)
            If recordType = 1 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35748) & id & Resources2.StringTable.GetString2(35752)
            ElseIf recordType = 3 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35756) & id & Resources2.StringTable.GetString2(35760)
            ElseIf recordType = 2 Then
                sqlstr = sqlstr & Resources2.StringTable.GetString2(35764) & id & Resources2.StringTable.GetString2(35768)
            End If
            With sqlComm
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sqlstr
                .Parameters.Clear()
                ' searchValue is passed as a parameter rather than joined into the SQL text.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35772), searchValue)
                sDataReader = .ExecuteReader
            End With
            If sDataReader.HasRows Then
                Do While sDataReader.Read()
                    ' Each row maps an integer id to a string. No rows gives an empty dictionary.
                    ' A repeated id makes Dictionary.Add throw, which leads to the Catch and
                    ' returns Nothing rather than a partial map.
                    names.Add(CInt(sDataReader.Item(Resources2.StringTable.GetString2(35776))), CStr(sDataReader.Item(Resources2.StringTable.GetString2(35780))))
                Loop
            End If
            LoadNameMap = names
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35784), ex.Message, "")
            LoadNameMap = Nothing
        Finally
            If sDataReader IsNot Nothing Then
                sDataReader.Close()
                sDataReader = Nothing
            End If
            If sqlComm IsNot Nothing Then
                sqlComm = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs one fixed statement with value as its only parameter. Failures are reported, not
    ''' returned.
    ''' </summary>
    Public Sub DeleteRecord(ByVal value As String)
        Dim sqlComm As SqlCommand
        Dim CommandStr As String = ""
        sqlComm = Nothing
        Try
            CommandStr = Resources2.StringTable.GetString2(35788)
            sqlComm = New SqlCommand
            With sqlComm
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = CommandStr
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35792), value)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35796), ex.Message, "")
        Finally
            If sqlComm IsNot Nothing Then
                sqlComm = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' For each row linked to GroupO under ReviewType, looks up a number (tempC) and runs an update
    ''' with value and tempC as parameters.
    ''' </summary>
    Public Sub RebuildLinks(ByVal value As String, ByVal GroupO As Integer, ByVal ReviewType As Integer)
        Dim sqlDa As SqlDataAdapter
        Dim sqlComm As SqlCommand
        Dim dt As DataTable
        Dim sqlstr As String = ""
        dt = New DataTable
        sqlComm = Nothing
        sqlDa = Nothing
        Try
            Dim tempC As Integer
            tempC = 0
            If ReviewType = 1 Then
                sqlstr = Resources2.StringTable.GetString2(35800) & GroupO & Resources2.StringTable.GetString2(35804)
            ElseIf ReviewType = 3 Then
                sqlstr = Resources2.StringTable.GetString2(35808) & GroupO & Resources2.StringTable.GetString2(35812)
            ElseIf ReviewType = 2 Then
                sqlstr = Resources2.StringTable.GetString2(35816) & GroupO & Resources2.StringTable.GetString2(35820)
            End If
            sqlDa = New SqlDataAdapter(sqlstr, AppState.DbConnection)
            sqlDa.Fill(dt)
            sqlDa.Dispose()
            ' sqlstr is cleared only here, before the loop. If no row takes one of the two
            ' branches, it stays empty and no update runs.
            sqlstr = ""
            For x = 0 To dt.Rows.Count - 1

                ' ReviewType 1, or view mode 0 for any ReviewType, uses the first lookup and
                ' statement. Otherwise, ReviewType 2 uses the second pair.
                If ReviewType = 1 Or GetViewMode() = 0 Then
                    ' The row's value is joined into the lookup text, and the string that comes
                    ' back is converted to the integer tempC.
                    tempC = Convert.ToInt32(DatabaseModule.QueryString(Resources2.StringTable.GetString2(35824) & dt.Rows(x).Item(Resources2.StringTable.GetString2(35828)) & ""))
                    sqlstr = Resources2.StringTable.GetString2(35832)
                ElseIf ReviewType = 2 Then
                    tempC = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(35836) & dt.Rows(x).Item(Resources2.StringTable.GetString2(35840)) & ""))
                    sqlstr = Resources2.StringTable.GetString2(35844)
                End If
                If sqlstr <> "" Then
                    sqlComm = New SqlCommand
                    With sqlComm
                        .CommandText = sqlstr
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35848), value)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35852), tempC)
                        .ExecuteNonQuery()
                    End With
                End If

            Next

        Catch ex As Exception
            AppState.HandleError(Caption + Resources2.StringTable.GetString2(35856), ex.Message, "")

        Finally
            If sqlDa IsNot Nothing Then
                sqlDa = Nothing
            End If
            If sqlComm IsNot Nothing Then
                sqlComm = Nothing
            End If
        End Try
    End Sub
End Class
