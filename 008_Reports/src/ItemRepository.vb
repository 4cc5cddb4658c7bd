' Data access for one item record, kept in a Dictionary(Of Integer, String) whose integer keys
' stand for fields, and run over the shared connection AppState.DbConnection. LoadItem fills the
' dictionary from one query row, and SaveItem and SaveItemDetails send those keys back as command
' parameters. A dictionary filled by LoadItem has every key SaveItem reads, but not key 11, which
' SaveItemDetails also needs. All SQL text, parameter names and column names come from
' Resources2.StringTable. LogCheckedRows builds an argument string from the checked grid rows and
' hands it to the private RunReport.
Imports System.Data.SqlClient

Public Class ItemRepository
    ''' <summary>
    ''' Error-context prefix, set once in the constructor; each method joins it with its own
    ''' string-table suffix when it calls AppState.HandleError.
    ''' </summary>
    Private sModuleName As String

    Public Sub New()
        sModuleName = Resources2.StringTable.GetString2(41248)
    End Sub

    ''' <summary>
    ''' Runs the string-table command with nItemId as the last parameter and returns True when
    ''' ExecuteNonQuery reports a nonzero row count. Any key missing from dicItemInfo raises
    ''' KeyNotFoundException, which the Catch turns into a HandleError call and a False result.
    ''' ExecuteNonQuery reports -1 for statements that count no rows, and -1 also gives True.
    ''' </summary>
    Public Function SaveItem(ByVal dicItemInfo As Dictionary(Of Integer, String), ByVal nItemId As Integer) As Boolean
        Dim sInCommand As String
        Dim sComputerPurchaseDate As String
        Dim sComputerWarrantyExpires As String
        Dim nRowsInserted As Integer
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            ' Keys 14 and 16 hold dates as text: a value that IsDate accepts is reformatted
            ' through DateFormatting.FormatDate, and any other value, including an empty string,
            ' gets a fallback string from the table.
            If IsDate(dicItemInfo(14)) Then sComputerPurchaseDate = DateFormatting.FormatDate(dicItemInfo(14), False, True, True) Else sComputerPurchaseDate = Resources2.StringTable.GetString2(41252)
            If IsDate(dicItemInfo(16)) Then sComputerWarrantyExpires = DateFormatting.FormatDate(dicItemInfo(16), False, True, True) Else sComputerWarrantyExpires = Resources2.StringTable.GetString2(41256)

            sInCommand = Resources2.StringTable.GetString2(41260)

            cmd = New SqlCommand
            With cmd
                .CommandType = CommandType.Text
                .CommandText = sInCommand
                .Connection = AppState.DbConnection
                With .Parameters
                    .Clear()
                    ' Parameters are bound by name, so each string-table name must match a
                    ' placeholder in the command text. The dictionary keys are not sent in order:
                    ' 7, 8, 11, 12, 14 and 16 are not used directly, and the two date slots carry
                    ' the reformatted values.
                    .AddWithValue(Resources2.StringTable.GetString2(41264), dicItemInfo(1))
                    .AddWithValue(Resources2.StringTable.GetString2(41268), dicItemInfo(2))
                    .AddWithValue(Resources2.StringTable.GetString2(41272), dicItemInfo(3))
                    .AddWithValue(Resources2.StringTable.GetString2(41276), dicItemInfo(4))
                    .AddWithValue(Resources2.StringTable.GetString2(41280), dicItemInfo(5))
                    .AddWithValue(Resources2.StringTable.GetString2(41284), dicItemInfo(6))
                    ' When the prepared date text equals the compared table string, DBNull.Value
                    ' is sent instead of text. IIf evaluates both branches before it picks one.
                    .AddWithValue(Resources2.StringTable.GetString2(41288), IIf(sComputerPurchaseDate = Resources2.StringTable.GetString2(41292), DBNull.Value, sComputerPurchaseDate))
                    .AddWithValue(Resources2.StringTable.GetString2(41296), dicItemInfo(13))
                    .AddWithValue(Resources2.StringTable.GetString2(41300), IIf(sComputerWarrantyExpires = Resources2.StringTable.GetString2(41304), DBNull.Value, sComputerWarrantyExpires))
                    .AddWithValue(Resources2.StringTable.GetString2(41308), dicItemInfo(15))
                    .AddWithValue(Resources2.StringTable.GetString2(41312), dicItemInfo(17))
                    .AddWithValue(Resources2.StringTable.GetString2(41316), dicItemInfo(18))
                    .AddWithValue(Resources2.StringTable.GetString2(41320), dicItemInfo(19))
                    .AddWithValue(Resources2.StringTable.GetString2(41324), dicItemInfo(20))
                    .AddWithValue(Resources2.StringTable.GetString2(41328), dicItemInfo(21))
                    .AddWithValue(Resources2.StringTable.GetString2(41332), dicItemInfo(22))
                    .AddWithValue(Resources2.StringTable.GetString2(41336), dicItemInfo(23))
                    .AddWithValue(Resources2.StringTable.GetString2(41340), dicItemInfo(9))
                    .AddWithValue(Resources2.StringTable.GetString2(41344), dicItemInfo(10))
                    .AddWithValue(Resources2.StringTable.GetString2(41348), nItemId)
                End With
                nRowsInserted = .ExecuteNonQuery
            End With

            If nRowsInserted = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            AppState.HandleError(sModuleName & Resources2.StringTable.GetString2(41352), ex.Message, "")
            Return False
        Finally
            ' This only clears the local reference. The command is neither disposed nor closed,
            ' and the shared connection stays as it was.
            If Not cmd Is Nothing Then cmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' sEditMode is compared with two separate table strings. One picks the command text and the
    ''' other decides whether the keys 17–23 parameters are added, so both tests must agree for the
    ''' parameter set to fit the chosen command. No value is returned: failures go only to
    ''' HandleError.
    ''' </summary>
    Public Sub SaveItemDetails(ByVal dicItemInfo As Dictionary(Of Integer, String), ByVal sEditMode As String)
        Dim sCommand As String
        Dim cmd As SqlClient.SqlCommand = Nothing

        Try
            If sEditMode = Resources2.StringTable.GetString2(41356) Then
                sCommand = Resources2.StringTable.GetString2(41360)
            Else
                sCommand = Resources2.StringTable.GetString2(41364)
            End If

            cmd = New SqlClient.SqlCommand
            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sCommand
                With .Parameters
                    .Clear()
                    ' Key 11 is required here, yet LoadItem never fills it, so the caller must add
                    ' it before this call or the lookup throws and is reported.
                    .AddWithValue(Resources2.StringTable.GetString2(41368), dicItemInfo(11))
                    .AddWithValue(Resources2.StringTable.GetString2(41372), dicItemInfo(1))
                    .AddWithValue(Resources2.StringTable.GetString2(41376), dicItemInfo(2))
                    .AddWithValue(Resources2.StringTable.GetString2(41380), dicItemInfo(3))
                    .AddWithValue(Resources2.StringTable.GetString2(41384), dicItemInfo(4))
                    .AddWithValue(Resources2.StringTable.GetString2(41388), dicItemInfo(5))
                    .AddWithValue(Resources2.StringTable.GetString2(41392), dicItemInfo(6))
                    .AddWithValue(Resources2.StringTable.GetString2(41396), dicItemInfo(12))
                    ' The seven extra parameters are added only in this mode. In the other mode
                    ' the command text must not need them.
                    If sEditMode = Resources2.StringTable.GetString2(41400) Then
                        .AddWithValue(Resources2.StringTable.GetString2(41404), dicItemInfo(17))
                        .AddWithValue(Resources2.StringTable.GetString2(41408), dicItemInfo(18))
                        .AddWithValue(Resources2.StringTable.GetString2(41412), dicItemInfo(19))
                        .AddWithValue(Resources2.StringTable.GetString2(41416), dicItemInfo(20))
                        .AddWithValue(Resources2.StringTable.GetString2(41420), dicItemInfo(21))
                        .AddWithValue(Resources2.StringTable.GetString2(41424), dicItemInfo(22))
                        .AddWithValue(Resources2.StringTable.GetString2(41428), dicItemInfo(23))
                    End If
                    .AddWithValue(Resources2.StringTable.GetString2(41432), dicItemInfo(9))
                    .AddWithValue(Resources2.StringTable.GetString2(41436), dicItemInfo(10))
                End With
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(sModuleName & Resources2.StringTable.GetString2(41440), ex.Message, "")
        Finally
            If Not cmd Is Nothing Then cmd = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Takes no action when the argument is empty. Otherwise it appends the argument to a
    ''' string-table prefix and passes the result to DatabaseModule.ExecuteCommand. Only
    ''' LogCheckedRows calls it.
    ''' </summary>
    Private Sub RunReport(ByVal sReportArgs As String)
        Dim cReportName As String

        Try
            If sReportArgs = "" Then
                Exit Try
            End If

            cReportName = Resources2.StringTable.GetString2(41444) & sReportArgs

            DatabaseModule.ExecuteCommand(cReportName)

        Catch ex As Exception
            AppState.HandleError(sModuleName & Resources2.StringTable.GetString2(41448), ex.Message, "")
        Finally
        End Try

    End Sub

    Public Sub LoadItem(ByVal dicItemInfo As Dictionary(Of Integer, String), ByVal nItemId As Integer)
        Dim drComputerInfo As SqlDataReader = Nothing
        Dim cmdComputerInfo As SqlCommand = Nothing
        Dim sCommand As String

        Try
            ' nItemId is joined into the SQL text directly rather than bound as a parameter.
            ' Because it is an Integer, only digits and a possible minus sign reach the text.
            sCommand = Resources2.StringTable.GetString2(41452) & nItemId

            cmdComputerInfo = New SqlCommand
            With cmdComputerInfo
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sCommand
                drComputerInfo = .ExecuteReader
            End With

            With drComputerInfo
                ' Only the first row is read. With no rows, Exit Try leaves dicItemInfo unchanged
                ' and the Finally block still closes the reader.
                If .HasRows Then
                    .Read()
                    ' Dictionary.Add throws ArgumentException when a key already exists, so the
                    ' caller must pass a dictionary without these keys. A throw partway through
                    ' leaves the earlier keys added and the error reported.
                    dicItemInfo.Add(1, Trim(drComputerInfo(Resources2.StringTable.GetString2(41456))))
                    dicItemInfo.Add(2, Trim(drComputerInfo(Resources2.StringTable.GetString2(41460))))
                    dicItemInfo.Add(3, Trim(drComputerInfo(Resources2.StringTable.GetString2(41464))))
                    dicItemInfo.Add(4, Trim(drComputerInfo(Resources2.StringTable.GetString2(41468))))
                    dicItemInfo.Add(5, Trim(drComputerInfo(Resources2.StringTable.GetString2(41472))))
                    dicItemInfo.Add(6, Trim(drComputerInfo(Resources2.StringTable.GetString2(41476))))
                    ' From here on, a DBNull column becomes an empty string before Trim. Each test
                    ' and each read name their column through separate string-table entries. Keys
                    ' 1–6 above are trimmed with no DBNull check.
                    dicItemInfo.Add(14, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41480))), "", drComputerInfo(Resources2.StringTable.GetString2(41484)))))
                    dicItemInfo.Add(13, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41488))), "", drComputerInfo(Resources2.StringTable.GetString2(41492)))))
                    dicItemInfo.Add(16, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41496))), "", drComputerInfo(Resources2.StringTable.GetString2(41500)))))
                    dicItemInfo.Add(15, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41504))), "", drComputerInfo(Resources2.StringTable.GetString2(41508)))))
                    dicItemInfo.Add(12, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41512))), "", drComputerInfo(Resources2.StringTable.GetString2(41516)))))
                    dicItemInfo.Add(17, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41520))), "", drComputerInfo(Resources2.StringTable.GetString2(41524)))))
                    dicItemInfo.Add(18, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41528))), "", drComputerInfo(Resources2.StringTable.GetString2(41532)))))
                    dicItemInfo.Add(19, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41536))), "", drComputerInfo(Resources2.StringTable.GetString2(41540)))))
                    dicItemInfo.Add(20, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41544))), "", drComputerInfo(Resources2.StringTable.GetString2(41548)))))
                    dicItemInfo.Add(21, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41552))), "", drComputerInfo(Resources2.StringTable.GetString2(41556)))))
                    dicItemInfo.Add(22, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41560))), "", drComputerInfo(Resources2.StringTable.GetString2(41564)))))
                    dicItemInfo.Add(23, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41568))), "", drComputerInfo(Resources2.StringTable.GetString2(41572)))))
                    ' Keys 7 and 8 are filled here but are not read by either save method. Key 11
                    ' is never filled.
                    dicItemInfo.Add(7, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41576))), "", drComputerInfo(Resources2.StringTable.GetString2(41580)))))
                    dicItemInfo.Add(8, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41584))), "", drComputerInfo(Resources2.StringTable.GetString2(41588)))))
                    dicItemInfo.Add(9, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41592))), "", drComputerInfo(Resources2.StringTable.GetString2(41596)))))
                    dicItemInfo.Add(10, Trim(IIf(IsDBNull(drComputerInfo(Resources2.StringTable.GetString2(41600))), "", drComputerInfo(Resources2.StringTable.GetString2(41604)))))
                Else
                    Exit Try
                End If
            End With

        Catch ex As Exception
            AppState.HandleError(sModuleName & Resources2.StringTable.GetString2(41608), ex.Message, "")
        Finally
            ' The reader must be closed before the shared connection can run another command,
            ' because an open reader keeps that connection busy.
            If Not drComputerInfo Is Nothing Then
                drComputerInfo.Close()
                drComputerInfo = Nothing
            End If
            If Not cmdComputerInfo Is Nothing Then cmdComputerInfo = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Scans every grid row. A row counts as checked when its column 0 value compares equal to
    ''' True, and its trimmed column 1 text is wrapped in table strings and added to the argument
    ''' text.
    ''' </summary>
    Public Sub LogCheckedRows(ByVal dgrReceiving As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByVal bDisplayFlag As Boolean)
        Dim sPrint As String
        Dim nCount As Integer

        Try

            sPrint = Resources2.StringTable.GetString2(41612)

            For nCount = 0 To dgrReceiving.RowCount - 1 Step 1
                If dgrReceiving(0, nCount).Value = True Then
                    sPrint = sPrint & Resources2.StringTable.GetString2(41616) & Trim(dgrReceiving(1, nCount).Value) & Resources2.StringTable.GetString2(41620)
                End If
            Next nCount

            ' The text starts as the opening string from the table, so the length test decides
            ' whether rows were added, provided that opening string is three characters or fewer.
            ' For example, a 3-character opening string with no checked rows gives length 3 and
            ' skips the report.
            If Len(sPrint) > 3 Then
                ' Drops the last two characters, which come from the closing piece appended for
                ' the last checked row, then adds the final table string before the text goes to
                ' RunReport.
                sPrint = Left(sPrint, Len(sPrint) - 2) & Resources2.StringTable.GetString2(41624)

                RunReport(sPrint)
            End If

            sPrint = ""

        Catch ex As Exception
            AppState.HandleError(sModuleName & Resources2.StringTable.GetString2(41628), ex.Message, "")
        End Try

    End Sub

End Class
