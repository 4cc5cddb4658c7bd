' Computes balance figures for one element on a report date from cached DataTables, builds a text
' list of element prices from a database query, fills an element lookup combo box, and sets up the
' captions and column widths of a FlexCell report grid. The balance method reads the class's cache
' tables, which must be filled before it is called. Its key lookups use DataRowCollection.Find, so
' those tables need primary keys that match the key values passed in. Each method sends failures
' to AppState.HandleError with _errorPrefix and returns Nothing or "" instead of throwing.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports FlexCell

Partial Public Class DailyActivityReport


    ''' <summary>
    ''' Returns a dictionary with keys 0 to 5. Key 0 is a total, keys 1 to 4 are amounts taken from
    ''' other caches, and key 5 is key 0 minus the sum of keys 1 to 4. With PBL_any False, rows are
    ''' fetched by key; with it True, matching rows are summed by scanning. Callers must check for
    ''' Nothing, which is returned when any step throws.
    ''' </summary>
    Public Function GetElementBalance(elementId As Integer, pr_Date As DateTime, Optional PBL_any As Boolean = False) As Dictionary(Of Integer, Integer)

        ' vals holds the formatted date first and the element id second, and Find matches array
        ' items to primary-key columns in order. The cache tables therefore need a two-column key
        ' in that order.
        Dim vals(1) As Object
        Dim row10, row11 As DataRow

        Try

            If PBL_any = False Then
                ' Find compares key values for equality, so this formatted date must equal the
                ' stored key value exactly, or the row is treated as missing.
                vals(0) = DateFormatting.FormatDate(pr_Date, False, True, True)
                vals(1) = elementId

                Dim EKS_Prev As New Dictionary(Of Integer, Integer)

                row10 = _cacheUnits.Rows.Find(vals)
                If row10 IsNot Nothing Then
                    EKS_Prev.Add(1, Val(row10(ResourceStrings.StringTable.GetString(18932))))
                Else
                    EKS_Prev.Add(1, 0)
                End If

                ' Orders and rates get no key of their own. When their AppState flag is False,
                ' they are added into entry 1.
                If AppState.IsPageNumbered = False Then
                    row10 = _cacheOrders.Rows.Find(vals)
                    If row10 IsNot Nothing Then
                        EKS_Prev(1) = Val(EKS_Prev(1)) + Val(row10(ResourceStrings.StringTable.GetString(18936)))
                    End If
                End If

                If AppState.IsFooterRepeated = False Then
                    row10 = _cacheRates.Rows.Find(vals)
                    If row10 IsNot Nothing Then
                        EKS_Prev(1) = Val(EKS_Prev(1)) + Val(row10(ResourceStrings.StringTable.GetString(18940)))
                    End If
                End If

                ' Entries 2, 3 and 4 come from the days, details and costs caches, using the same
                ' date and element key and the same 0-when-missing rule.
                row10 = _cacheDays.Rows.Find(vals)
                If row10 IsNot Nothing Then
                    EKS_Prev.Add(2, Val(row10(ResourceStrings.StringTable.GetString(18944))))
                Else
                    EKS_Prev.Add(2, 0)
                End If

                row10 = _cacheDetails.Rows.Find(vals)
                If row10 IsNot Nothing Then
                    EKS_Prev.Add(3, Val(row10(ResourceStrings.StringTable.GetString(18948))))
                Else
                    EKS_Prev.Add(3, 0)
                End If


                row10 = _cacheCosts.Rows.Find(vals)
                If row10 IsNot Nothing Then
                    EKS_Prev.Add(4, Val(row10(ResourceStrings.StringTable.GetString(18952))))
                Else
                    EKS_Prev.Add(4, 0)
                End If

                ' Only the element id is passed here, so _cacheTotals needs a single-column
                ' primary key, and the total does not depend on the date.
                row10 = _cacheTotals.Rows.Find(vals(1))
                If row10 IsNot Nothing Then
                    EKS_Prev.Add(0, Val(row10(ResourceStrings.StringTable.GetString(18956))))
                Else
                    EKS_Prev.Add(0, 0)
                End If

                ' Example: total 100, entries 1 to 4 of 30, 10, 5 and 5 give entry 5 = 100 − 50 =
                ' 50. A negative result is kept as it is.
                Dim EKS_Zal = EKS_Prev(0) - (EKS_Prev(1) + EKS_Prev(2) + EKS_Prev(3) + EKS_Prev(4))
                EKS_Prev.Add(5, EKS_Zal)
                Return EKS_Prev
            Else

                ' In this branch each cache is scanned row by row and matching values are summed.
                ' firstcicle records whether a match has been summed yet in the current table.
                Dim firstcicle As Boolean = False
                Dim summa As Integer = 0
                Dim EKS_Prev As New Dictionary(Of Integer, Integer)

                For i = 0 To _cacheUnits.Rows.Count - 1

                    ' Until the first match, every row is tested. After that, the scan stops at
                    ' the first row whose compared fields differ from the date. Example: if the
                    ' compared fields read D1, D2, D2, D3, D2 for pr_Date D2, rows 2 and 3 are
                    ' summed and the loop exits at D3. The last D2 is never reached, so matching
                    ' rows must be contiguous.
                    If firstcicle = False Or _cacheUnits.Rows(i)(ResourceStrings.StringTable.GetString(18960)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                        If _cacheUnits.Rows(i)(ResourceStrings.StringTable.GetString(18964)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                            summa += _cacheUnits.Rows(i)(ResourceStrings.StringTable.GetString(18968))
                            firstcicle = True
                        End If
                    Else
                        If _cacheUnits.Rows(i)(ResourceStrings.StringTable.GetString(18972)) <> DateFormatting.FormatDate(pr_Date.ToString, False, True, True) And firstcicle = True Then
                            Exit For
                        End If
                    End If
                Next
                ' Here entry 1 comes from _cacheUnits alone. The orders and rates caches are not
                ' read in this branch.
                EKS_Prev.Add(1, summa)

                summa = 0
                firstcicle = False
                For i = 0 To _cacheDays.Rows.Count - 1
                    If firstcicle = False Or _cacheDays.Rows(i)(ResourceStrings.StringTable.GetString(18976)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                        If _cacheDays.Rows(i)(ResourceStrings.StringTable.GetString(18980)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                            summa += _cacheDays.Rows(i)(ResourceStrings.StringTable.GetString(18984))
                            firstcicle = True
                        End If
                    Else
                        If _cacheDays.Rows(i)(ResourceStrings.StringTable.GetString(18988)) <> DateFormatting.FormatDate(pr_Date.ToString, False, True, True) And firstcicle = True Then
                            Exit For
                        End If
                    End If
                Next
                EKS_Prev.Add(2, summa)

                summa = 0
                firstcicle = False
                For i = 0 To _cacheDetails.Rows.Count - 1
                    If firstcicle = False Or _cacheDetails.Rows(i)(ResourceStrings.StringTable.GetString(18992)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                        If _cacheDetails.Rows(i)(ResourceStrings.StringTable.GetString(18996)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                            summa += _cacheDetails.Rows(i)(ResourceStrings.StringTable.GetString(19000))
                            firstcicle = True
                        End If
                    Else
                        If _cacheDetails.Rows(i)(ResourceStrings.StringTable.GetString(19004)) <> DateFormatting.FormatDate(pr_Date.ToString, False, True, True) And firstcicle = True Then
                            Exit For
                        End If
                    End If
                Next
                EKS_Prev.Add(3, summa)

                summa = 0
                firstcicle = False
                summa = 0 : firstcicle = False
                ' This loop uses the same pattern to sum the costs cache into entry 4.
                For i = 0 To _cacheCosts.Rows.Count - 1
                    If firstcicle = False Or _cacheCosts.Rows(i)(ResourceStrings.StringTable.GetString(19008)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                        If _cacheCosts.Rows(i)(ResourceStrings.StringTable.GetString(19012)) = DateFormatting.FormatDate(pr_Date.ToString, False, True, True) Then
                            summa += _cacheCosts.Rows(i)(ResourceStrings.StringTable.GetString(19016))
                            firstcicle = True
                        End If
                    Else
                        If _cacheCosts.Rows(i)(ResourceStrings.StringTable.GetString(19020)) <> DateFormatting.FormatDate(pr_Date.ToString, False, True, True) And firstcicle = True Then
                        End If
                    End If
                Next
                EKS_Prev.Add(4, summa)

                summa = 0 : firstcicle = False
                ' Entry 0 sums the column over every row of _cacheTotals, with no date test.
                For i = 0 To _cacheTotals.Rows.Count - 1
                    summa += _cacheTotals.Rows(i)(ResourceStrings.StringTable.GetString(19024))
                Next
                EKS_Prev.Add(0, summa)

                Dim EKS_Zal = EKS_Prev(0) - (EKS_Prev(1) + EKS_Prev(2) + EKS_Prev(3) + EKS_Prev(4))
                EKS_Prev.Add(5, EKS_Zal)
                Return EKS_Prev
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(19028), ex.Message, "")
            Return Nothing
        Finally
            row10 = Nothing : row11 = Nothing : vals = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs a parameterised query for the element and formatted date. Each returned row is appended
    ''' as a space, a text field right-padded to half of PBL_simweght, a formatted amount
    ''' left-padded to the same width, and a separator from the string table. The result is "" when
    ''' there are no rows or the query fails.
    ''' </summary>
    Public Function GetElementPrices(elementId As Integer, PBL_qiymetdate As DateTime) As String
        Dim SQL_String As String = String.Empty
        Dim result As String = ""
        Dim cmd As SqlCommand = Nothing
        Dim DR1 As SqlDataReader = Nothing
        ' Total character width of one entry: 22 / 2 gives 11 characters per half.
        Dim PBL_simweght As Integer = 22
        Try

            cmd = New SqlCommand
            With cmd
                SQL_String = ResourceStrings.StringTable.GetString(19032)
                .Parameters.Clear()
                ' The command uses the shared AppState.DbConnection. ExecuteReader does not open a
                ' connection, so it must already be open.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SQL_String
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(19036), elementId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(19040), DateFormatting.FormatDate(PBL_qiymetdate, False, True, True))
                DR1 = .ExecuteReader
            End With
            result = ""
            If DR1.HasRows Then
                Do While DR1.Read
                    ' The amount goes through Val and then Format with AppState.AmountFormat, and
                    ' is padded on the left. This lines up its right edge within the 11-character
                    ' slot.
                    result = result & Space(1) & SalesHelpers.PadRightText(DR1(ResourceStrings.StringTable.GetString(19044)), PBL_simweght / 2) & SalesHelpers.PadLeftText(Format(Val(DR1(ResourceStrings.StringTable.GetString(19048))), AppState.AmountFormat), PBL_simweght / 2) & ResourceStrings.StringTable.GetString(19052)
                Loop
            End If
            Return result
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(19056), ex.Message, "")
            Return ""
        Finally
            ' Closing the reader here, even after an error, frees the shared connection for the
            ' next command on it.
            If Not IsNothing(DR1) Then
                If Not DR1.IsClosed Then
                    DR1.Close()
                End If
                DR1 = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the query by putting one string-table fragment in front of another, then hands it to
    ''' DatabaseModule.BindLookupControl to fill cmb.
    ''' </summary>
    Public Sub FillElementCombo(ByRef cmb As KryptonComboBox)
        Try
            Dim SQL_String As String = ResourceStrings.StringTable.GetString(19060)
            SQL_String = ResourceStrings.StringTable.GetString(19064) & SQL_String
            DatabaseModule.BindLookupControl(SQL_String, cmb, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(19068), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes captions into header row 0 for columns 2 to 20, sets fixed widths, then spreads any
    ''' spare grid width evenly over those columns.
    ''' </summary>
    Public Sub SetupGrid(ByRef pr_grid As Grid)
        Try

            With pr_grid
                .ScrollBars = ScrollBarsEnum.Both
                ' Captions from MessageCatalog.GetText use the numbered message with the
                ' string-table text as its second argument. Columns 0 and 1 are left as they are.
                .Cell(0, 2).Text = MessageCatalog.GetText(7, ResourceStrings.StringTable.GetString(19072))
                ' Replace puts AppState.AppName in place of a token in the caption text.
                .Cell(0, 3).Text = Replace(ResourceStrings.StringTable.GetString(19076), ResourceStrings.StringTable.GetString(19080), AppState.AppName)
                .Cell(0, 4).Text = Replace(ResourceStrings.StringTable.GetString(19084), ResourceStrings.StringTable.GetString(19088), AppState.AppName)
                .Cell(0, 5).Text = Replace(ResourceStrings.StringTable.GetString(19092), ResourceStrings.StringTable.GetString(19096), AppState.AppName)
                .Cell(0, 6).Text = MessageCatalog.GetText(10, ResourceStrings.StringTable.GetString(19100))
                .Cell(0, 7).Text = MessageCatalog.GetText(2374, ResourceStrings.StringTable.GetString(19104)) + ResourceStrings.StringTable.GetString(19108) + MessageCatalog.GetText(2015, ResourceStrings.StringTable.GetString(19112))
                .Cell(0, 8).Text = MessageCatalog.GetText(2374, ResourceStrings.StringTable.GetString(19116)) + ResourceStrings.StringTable.GetString(19120) + MessageCatalog.GetText(2073, ResourceStrings.StringTable.GetString(19124))
                .Cell(0, 9).Text = MessageCatalog.GetText(2374, ResourceStrings.StringTable.GetString(19128)) + ResourceStrings.StringTable.GetString(19132) + MessageCatalog.GetText(606, ResourceStrings.StringTable.GetString(19136))
                .Cell(0, 10).Text = MessageCatalog.GetText(14, ResourceStrings.StringTable.GetString(19140))
                .Cell(0, 11).Text = MessageCatalog.GetText(15, ResourceStrings.StringTable.GetString(19144))
                .Cell(0, 12).Text = MessageCatalog.GetText(16, ResourceStrings.StringTable.GetString(19148))
                .Cell(0, 13).Text = MessageCatalog.GetText(17, ResourceStrings.StringTable.GetString(19152))
                .Cell(0, 14).Text = MessageCatalog.GetText(2375, ResourceStrings.StringTable.GetString(19156))
                .Cell(0, 15).Text = MessageCatalog.GetText(2376, ResourceStrings.StringTable.GetString(19160)).Replace(ResourceStrings.StringTable.GetString(19164), AppState.AppName)
                .Cell(0, 16).Text = MessageCatalog.GetText(2377, ResourceStrings.StringTable.GetString(19168))
                .Cell(0, 17).Text = MessageCatalog.GetText(2378, ResourceStrings.StringTable.GetString(19172)) + ResourceStrings.StringTable.GetString(19176) + MessageCatalog.GetText(2279, ResourceStrings.StringTable.GetString(19180))
                .Cell(0, 18).Text = MessageCatalog.GetText(2378, ResourceStrings.StringTable.GetString(19184)) + ResourceStrings.StringTable.GetString(19188) + MessageCatalog.GetText(2375, ResourceStrings.StringTable.GetString(19192))
                .Cell(0, 19).Text = MessageCatalog.GetText(2378, ResourceStrings.StringTable.GetString(19196)) + ResourceStrings.StringTable.GetString(19200) + MessageCatalog.GetText(2376, ResourceStrings.StringTable.GetString(19204)).Replace(ResourceStrings.StringTable.GetString(19208), AppState.AppName)
                .Cell(0, 20).Text = MessageCatalog.GetText(2378, ResourceStrings.StringTable.GetString(19212)) + ResourceStrings.StringTable.GetString(19216) + MessageCatalog.GetText(2377, ResourceStrings.StringTable.GetString(19220))
                ' The fixed widths of columns 2 to 20 add up to 1240.
                .Column(2).Width = 85
                .Column(3).Width = 60
                .Column(4).Width = 45
                .Column(5).Width = 45
                .Column(6).Width = 45
                .Column(7).Width = 60
                .Column(8).Width = 60
                .Column(9).Width = 60
                .Column(10).Width = 85
                .Column(11).Width = 85
                .Column(12).Width = 85
                .Column(13).Width = 85
                .Column(14).Width = 55
                .Column(15).Width = 55
                .Column(16).Width = 65
                .Column(17).Width = 85
                .Column(18).Width = 55
                .Column(19).Width = 60
                .Column(20).Width = 65


                ' The sum starts at 25, so space beyond columns 2 to 20 is counted before deciding
                ' on extra width. Example: 25 + 1240 = 1265; a grid 1455 wide leaves 190, and 190
                ' / 19 adds 10 to each column.
                Dim PBL_total_column_width As Double = 25
                For j = 2 To 20
                    PBL_total_column_width = PBL_total_column_width + pr_grid.Column(j).Width
                Next
                If pr_grid.Width > PBL_total_column_width Then
                    Dim PBL_add_width As Double = (pr_grid.Width - PBL_total_column_width) / 19

                    For j = 2 To 20
                        pr_grid.Column(j).Width = pr_grid.Column(j).Width + PBL_add_width
                    Next
                End If
            End With

        Catch ex As Exception
            ' A failure part-way leaves the captions and widths already set in place.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(19224), ex.Message, "")
        End Try
    End Sub

End Class
