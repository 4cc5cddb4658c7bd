' Fills the DataTable fields acai and acal from query results for a date range. LoadFirstRange
' fills acai and LoadSecondRange fills acal; apart from the target table, the parameter types and
' the query fragments, they follow the same steps. Each picks a base query by the value of acar,
' appends fixed fragments, literal numbers and the dates, passes the SQL text with a new DataTable
' to FillTable, adds columns to its table and then copies result rows across. Source rows whose
' flag column is False are copied once, while flagged rows can give none, one or two output rows
' depending on date tests. Any exception ends the method through HandleError.
Imports Reports.AppState
Imports Reports.DateFormatting
Imports Reports.ResourceStrings

Partial Public Class ReportBuilder2

#Region " Class Variables "

    ''' <summary>
    ''' Target of LoadFirstRange, which adds columns and rows to it but never creates it, so it must
    ''' hold a DataTable without these columns before that method runs.
    ''' </summary>
    Private acai As DataTable
    ''' <summary>
    ''' Target of LoadSecondRange, with the same precondition as acai: it must already be assigned
    ''' and must not yet have the columns that method adds.
    ''' </summary>
    Private acal As DataTable

#End Region

#Region " Produce Data Tables "

    ''' <summary>
    ''' Builds and runs the query for startDate to endDate and appends the mapped rows to acai. The
    ''' dates are taken as strings and are used twice: pasted into the SQL text and compared against
    ''' formatted dates from each result row.
    ''' </summary>
    Private Sub LoadFirstRange( _
     ByVal startDate As String, _
     ByVal endDate As String)

        ' Default base query, kept only when acar matches none of the three values tested below.
        Dim sql As String = StringTable.GetString(&H402AC)
        Dim filter As String = ""

        Dim total1 As Double = 0
        Dim total2 As Double = 0
        Dim total3 As Double = 0
        Dim total4 As Double = 0
        Dim total5 As Double = 0
        Dim total6 As Double = 0

        Dim extra As String = ""

        Try

            Dim data As New DataTable
            Dim index As Integer

            ' The base query is chosen by acar; only the first matching branch applies.
            If acar = StringTable.GetString(&H402B0) Then
                sql = StringTable.GetString(&H402B4)
            ElseIf acar = StringTable.GetString(&H402B8) Then
                sql = StringTable.GetString(&H402BC)
            ElseIf acar = StringTable.GetString(&H402C0) Then
                sql = StringTable.GetString(&H402C4)
            End If

            ' The numbers 1, 2, 3, 5, 6, 4 go into the text in that order, each after its own
            ' fragment. The date pair is written in twice, so a change to the date filter usually
            ' has to be made in both places.
            sql = _
             sql & _
             StringTable.GetString(&H402C8) & 1 & _
             StringTable.GetString(&H402CC) & 2 & _
             StringTable.GetString(&H402D0) & 3 & _
             StringTable.GetString(&H402D4) & 5 & _
             StringTable.GetString(&H402D8) & 6 & _
             StringTable.GetString(&H402DC) & 4 & _
             StringTable.GetString(&H402E0) & startDate & _
             StringTable.GetString(&H402E4) & endDate & _
             StringTable.GetString(&H402E8) & startDate & _
             StringTable.GetString(&H402EC) & endDate & _
             StringTable.GetString(&H402F0)

            ' The final fragment is appended separately, after the date filter.
            sql = _
             sql & _
             StringTable.GetString(&H402F4)

            ' FillTable is handed the finished SQL text and the empty table; every later step
            ' reads only from data.
            FillTable(data, sql)

            ' The optional column is added before the seven fixed ones, so when acar matches, acai
            ' has eight columns and that one comes first. Calling this method a second time on the
            ' same acai would add duplicate column names, and the resulting exception would go to
            ' the Catch before any row is copied.
            If acar = StringTable.GetString(&H402F8) Then
                acai.Columns.Add(StringTable.GetString(&H402FC))
            End If
            acai.Columns.Add(StringTable.GetString(&H40300))
            acai.Columns.Add(StringTable.GetString(&H40304))
            acai.Columns.Add(StringTable.GetString(&H40308))
            acai.Columns.Add(StringTable.GetString(&H4030C))
            acai.Columns.Add(StringTable.GetString(&H40310))
            acai.Columns.Add(StringTable.GetString(&H40314))
            acai.Columns.Add(StringTable.GetString(&H40318))

            Dim dr As DataRow

            ' Every source row is handled on its own, and rows are appended to acai in source
            ' order. An exception part way through leaves the rows already added in acai.
            For index = 0 To data.Rows.Count - 1

                total1 = 0
                total2 = 0
                total3 = 0
                total4 = 0
                total5 = 0
                total6 = 0

                ' Rows with the flag False give exactly one output row with the values copied
                ' unchanged; flagged rows go through the two date tests below instead.
                If data.Rows(index).Item(StringTable.GetString(&H4031C)) = False Then

                    dr = acai.NewRow

                    ' Which key columns are filled depends on acar: one column normally, two when
                    ' acar equals this value.
                    If acar <> StringTable.GetString(&H40320) Then
                        dr.Item(StringTable.GetString(&H40324)) = data.Rows(index).Item(StringTable.GetString(&H40328))
                    Else
                        dr.Item(StringTable.GetString(&H4032C)) = data.Rows(index).Item(StringTable.GetString(&H40330))
                        dr.Item(StringTable.GetString(&H40334)) = data.Rows(index).Item(StringTable.GetString(&H40338))
                    End If

                    dr.Item(StringTable.GetString(&H4033C)) = data.Rows(index).Item(StringTable.GetString(&H40340))
                    dr.Item(StringTable.GetString(&H40344)) = data.Rows(index).Item(StringTable.GetString(&H40348))
                    dr.Item(StringTable.GetString(&H4034C)) = data.Rows(index).Item(StringTable.GetString(&H40350))
                    dr.Item(StringTable.GetString(&H40354)) = data.Rows(index).Item(StringTable.GetString(&H40358))
                    dr.Item(StringTable.GetString(&H4035C)) = data.Rows(index).Item(StringTable.GetString(&H40360))
                    dr.Item(StringTable.GetString(&H40364)) = data.Rows(index).Item(StringTable.GetString(&H40368))

                    acai.Rows.Add(dr)

                Else

                    ' Overlap test: one formatted date must be no later than endDate and another
                    ' no earlier than startDate, and a further pair of formatted dates must
                    ' differ. VB And does not short-circuit, so all four FormatDate calls run even
                    ' when the first comparison already fails.
                    If DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H4036C)), False, True, True) <= endDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40370)), False, True, True) >= startDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40374)), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40378)), False, True, True) Then

                        dr = acai.NewRow

                        ' When acar differs from this value, the key is set only for two specific
                        ' acar values, as an integer; for any other acar the row is added with no
                        ' key column filled.
                        If acar <> StringTable.GetString(&H4037C) Then
                            If acar = StringTable.GetString(&H40380) Then
                                ' The value is formatted with a format string and the text is
                                ' converted with Convert.ToInt32; if the formatted text is not a
                                ' whole number, the exception ends the loop through the Catch.
                                dr.Item(StringTable.GetString(&H40384)) = Convert.ToInt32(Format(data.Rows(index).Item(StringTable.GetString(&H40388)), StringTable.GetString(&H4038C)))
                            ElseIf acar = StringTable.GetString(&H40390) Then
                                dr.Item(StringTable.GetString(&H40394)) = Convert.ToInt32(Format(data.Rows(index).Item(StringTable.GetString(&H40398)), StringTable.GetString(&H4039C)))
                            End If
                        Else
                            dr.Item(StringTable.GetString(&H403A0)) = data.Rows(index).Item(StringTable.GetString(&H403A4))
                            dr.Item(StringTable.GetString(&H403A8)) = DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H403AC)), False, True, True)
                        End If

                        ' This row carries the six amounts negated, for example 250 becomes -250
                        ' and -40 becomes 40.
                        dr.Item(StringTable.GetString(&H403B0)) = data.Rows(index).Item(StringTable.GetString(&H403B4)) * -1
                        dr.Item(StringTable.GetString(&H403B8)) = data.Rows(index).Item(StringTable.GetString(&H403BC)) * -1
                        dr.Item(StringTable.GetString(&H403C0)) = data.Rows(index).Item(StringTable.GetString(&H403C4)) * -1
                        dr.Item(StringTable.GetString(&H403C8)) = data.Rows(index).Item(StringTable.GetString(&H403CC)) * -1
                        dr.Item(StringTable.GetString(&H403D0)) = data.Rows(index).Item(StringTable.GetString(&H403D4)) * -1
                        dr.Item(StringTable.GetString(&H403D8)) = data.Rows(index).Item(StringTable.GetString(&H403DC)) * -1

                        acai.Rows.Add(dr)

                    End If

                    ' A second, independent date test on the same flagged source row. When both
                    ' tests pass, one source row adds two rows to acai, the negated one first.
                    If DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H403E0)), False, True, True) <= endDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H403E4)), False, True, True) >= startDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H403E8)), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H403EC)), False, True, True) Then

                        dr = acai.NewRow

                        ' The empty Then branch means the key column is set only when acar equals
                        ' this value; otherwise the row is added without it.
                        If acar <> StringTable.GetString(&H403F0) Then
                        Else
                            dr.Item(StringTable.GetString(&H403F4)) = data.Rows(index).Item(StringTable.GetString(&H403F8))
                        End If

                        ' Unlike the row added above, these seven values are copied without
                        ' changing their sign.
                        dr.Item(StringTable.GetString(&H403FC)) = data.Rows(index).Item(StringTable.GetString(&H40400))
                        dr.Item(StringTable.GetString(&H40404)) = data.Rows(index).Item(StringTable.GetString(&H40408))
                        dr.Item(StringTable.GetString(&H4040C)) = data.Rows(index).Item(StringTable.GetString(&H40410))
                        dr.Item(StringTable.GetString(&H40414)) = data.Rows(index).Item(StringTable.GetString(&H40418))
                        dr.Item(StringTable.GetString(&H4041C)) = data.Rows(index).Item(StringTable.GetString(&H40420))
                        dr.Item(StringTable.GetString(&H40424)) = data.Rows(index).Item(StringTable.GetString(&H40428))
                        dr.Item(StringTable.GetString(&H4042C)) = data.Rows(index).Item(StringTable.GetString(&H40430))

                        acai.Rows.Add(dr)

                    End If

                End If

            Next

        Catch ex As Exception
            ' The message passed to HandleError is a fixed prefix followed by ex.Source, with
            ' ex.Message as the second argument.
            HandleError(StringTable.GetString(&H40434) & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as LoadFirstRange but filling acal with a different query. The dates are Object,
    ''' so their concatenation into the SQL and the &lt;= and &gt;= comparisons are resolved at run
    ''' time from whatever type the caller passes.
    ''' </summary>
    Private Sub LoadSecondRange( _
     ByVal startDate As Object, _
     ByVal endDate As Object)

        Dim sql As String = StringTable.GetString(&H40438)
        Dim filter As String = ""

        Dim total1 As Double = 0
        Dim total2 As Double = 0
        Dim total3 As Double = 0
        Dim total4 As Double = 0
        Dim total5 As Double = 0
        Dim total6 As Double = 0

        Dim extra As String = ""

        Try

            Dim data As New DataTable
            Dim index As Integer

            ' Same three-way choice of base query on acar as in LoadFirstRange, with its own query
            ' text.
            If acar = StringTable.GetString(&H4043C) Then
                sql = StringTable.GetString(&H40440)
            ElseIf acar = StringTable.GetString(&H40444) Then
                sql = StringTable.GetString(&H40448)
            ElseIf acar = StringTable.GetString(&H4044C) Then
                sql = StringTable.GetString(&H40450)
            End If

            ' Each literal number is followed by two fragments rather than one, and the date pair
            ' again appears twice; the order of the numbers matches LoadFirstRange.
            sql = _
             sql & StringTable.GetString(&H40454) & 1 & _
             StringTable.GetString(&H40458) & StringTable.GetString(&H4045C) & _
             StringTable.GetString(&H40460) & 2 & _
             StringTable.GetString(&H40464) & StringTable.GetString(&H40468) & _
             StringTable.GetString(&H4046C) & 3 & _
             StringTable.GetString(&H40470) & StringTable.GetString(&H40474) & _
             StringTable.GetString(&H40478) & 5 & _
             StringTable.GetString(&H4047C) & StringTable.GetString(&H40480) & _
             StringTable.GetString(&H40484) & 6 & _
             StringTable.GetString(&H40488) & StringTable.GetString(&H4048C) & _
             StringTable.GetString(&H40490) & 4 & _
             StringTable.GetString(&H40494) & StringTable.GetString(&H40498) & _
             StringTable.GetString(&H4049C) & StringTable.GetString(&H404A0) & _
             StringTable.GetString(&H404A4) & StringTable.GetString(&H404A8) & _
             StringTable.GetString(&H404AC) & _
             startDate & _
             StringTable.GetString(&H404B0) & endDate & _
             StringTable.GetString(&H404B4) & StringTable.GetString(&H404B8) & _
             startDate & _
             StringTable.GetString(&H404BC) & endDate & _
             StringTable.GetString(&H404C0)

            sql = _
             sql & _
             StringTable.GetString(&H404C4)

            ' From here on, the only input to the mapping is the table that FillTable returns.
            FillTable(data, sql)

            ' As with acai, the optional column comes first, and acal must not already have any of
            ' these columns.
            If acar = StringTable.GetString(&H404C8) Then
                acal.Columns.Add(StringTable.GetString(&H404CC))
            End If
            acal.Columns.Add(StringTable.GetString(&H404D0))
            acal.Columns.Add(StringTable.GetString(&H404D4))
            acal.Columns.Add(StringTable.GetString(&H404D8))
            acal.Columns.Add(StringTable.GetString(&H404DC))
            acal.Columns.Add(StringTable.GetString(&H404E0))
            acal.Columns.Add(StringTable.GetString(&H404E4))
            acal.Columns.Add(StringTable.GetString(&H404E8))

            Dim dr As DataRow

            For index = 0 To data.Rows.Count - 1

                total1 = 0
                total2 = 0
                total3 = 0
                total4 = 0
                total5 = 0
                total6 = 0

                ' Unflagged rows are copied once unchanged; flagged rows can add none, one or two
                ' rows to acal.
                If data.Rows(index).Item(StringTable.GetString(&H404EC)) = False Then

                    dr = acal.NewRow

                    If acar <> StringTable.GetString(&H404F0) Then
                        dr.Item(StringTable.GetString(&H404F4)) = data.Rows(index).Item(StringTable.GetString(&H404F8))
                    Else
                        dr.Item(StringTable.GetString(&H404FC)) = data.Rows(index).Item(StringTable.GetString(&H40500))
                        dr.Item(StringTable.GetString(&H40504)) = data.Rows(index).Item(StringTable.GetString(&H40508))
                    End If

                    dr.Item(StringTable.GetString(&H4050C)) = data.Rows(index).Item(StringTable.GetString(&H40510))
                    dr.Item(StringTable.GetString(&H40514)) = data.Rows(index).Item(StringTable.GetString(&H40518))
                    dr.Item(StringTable.GetString(&H4051C)) = data.Rows(index).Item(StringTable.GetString(&H40520))
                    dr.Item(StringTable.GetString(&H40524)) = data.Rows(index).Item(StringTable.GetString(&H40528))
                    dr.Item(StringTable.GetString(&H4052C)) = data.Rows(index).Item(StringTable.GetString(&H40530))
                    dr.Item(StringTable.GetString(&H40534)) = data.Rows(index).Item(StringTable.GetString(&H40538))

                    acal.Rows.Add(dr)

                Else

                    ' Same four-date overlap test as LoadFirstRange, here compared with the Object
                    ' arguments at run time.
                    If DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H4053C)), False, True, True) <= endDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40540)), False, True, True) >= startDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40544)), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H40548)), False, True, True) Then

                        dr = acal.NewRow

                        If acar <> StringTable.GetString(&H4054C) Then
                            If acar = StringTable.GetString(&H40550) Then
                                dr.Item(StringTable.GetString(&H40554)) = Convert.ToInt32(Format(data.Rows(index).Item(StringTable.GetString(&H40558)), StringTable.GetString(&H4055C)))
                            ElseIf acar = StringTable.GetString(&H40560) Then
                                dr.Item(StringTable.GetString(&H40564)) = Convert.ToInt32(Format(data.Rows(index).Item(StringTable.GetString(&H40568)), StringTable.GetString(&H4056C)))
                            End If
                        Else
                            dr.Item(StringTable.GetString(&H40570)) = data.Rows(index).Item(StringTable.GetString(&H40574))
                            dr.Item(StringTable.GetString(&H40578)) = DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H4057C)), False, True, True)
                        End If

                        ' Amounts are negated for this row, so 250 is written as -250.
                        dr.Item(StringTable.GetString(&H40580)) = data.Rows(index).Item(StringTable.GetString(&H40584)) * -1
                        dr.Item(StringTable.GetString(&H40588)) = data.Rows(index).Item(StringTable.GetString(&H4058C)) * -1
                        dr.Item(StringTable.GetString(&H40590)) = data.Rows(index).Item(StringTable.GetString(&H40594)) * -1
                        dr.Item(StringTable.GetString(&H40598)) = data.Rows(index).Item(StringTable.GetString(&H4059C)) * -1
                        dr.Item(StringTable.GetString(&H405A0)) = data.Rows(index).Item(StringTable.GetString(&H405A4)) * -1
                        dr.Item(StringTable.GetString(&H405A8)) = data.Rows(index).Item(StringTable.GetString(&H405AC)) * -1

                        acal.Rows.Add(dr)

                    End If

                    ' The second test runs regardless of the first, so a flagged row passing both
                    ' adds the negated row and then the unsigned one.
                    If DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H405B0)), False, True, True) <= endDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H405B4)), False, True, True) >= startDate And DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H405B8)), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item(StringTable.GetString(&H405BC)), False, True, True) Then

                        dr = acal.NewRow

                        If acar <> StringTable.GetString(&H405C0) Then
                        Else
                            dr.Item(StringTable.GetString(&H405C4)) = data.Rows(index).Item(StringTable.GetString(&H405C8))
                        End If

                        dr.Item(StringTable.GetString(&H405CC)) = data.Rows(index).Item(StringTable.GetString(&H405D0))
                        dr.Item(StringTable.GetString(&H405D4)) = data.Rows(index).Item(StringTable.GetString(&H405D8))
                        dr.Item(StringTable.GetString(&H405DC)) = data.Rows(index).Item(StringTable.GetString(&H405E0))
                        dr.Item(StringTable.GetString(&H405E4)) = data.Rows(index).Item(StringTable.GetString(&H405E8))
                        dr.Item(StringTable.GetString(&H405EC)) = data.Rows(index).Item(StringTable.GetString(&H405F0))
                        dr.Item(StringTable.GetString(&H405F4)) = data.Rows(index).Item(StringTable.GetString(&H405F8))
                        dr.Item(StringTable.GetString(&H405FC)) = data.Rows(index).Item(StringTable.GetString(&H40600))

                        acal.Rows.Add(dr)

                    End If

                End If

            Next

        Catch ex As Exception
            ' Any exception, including a failed integer conversion or a duplicate column, stops
            ' this method and leaves acal holding whatever columns and rows were added up to that
            ' point.
            HandleError(StringTable.GetString(&H40604) & ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
