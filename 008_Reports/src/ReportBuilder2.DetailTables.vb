' Builds two in-memory detail tables for a financial report: acak from the amt.vFinPackSummary
' view and acaj from the Amt.vFinPackFlashReport view. Each builder joins a batch of SQL
' statements into one string, with the first statement chosen by the mode character in acar. It
' loads the result through FillTable, adds string columns to its target table and copies each
' loaded row across. A row whose ReferenceType is not False is added twice, once negated and once
' as is, but only when its date lies in the window and its ReferenceID differs from its AccountID.
' Any exception goes to AppState.HandleError and is not raised to the caller.
Partial Public Class ReportBuilder2


    ''' <summary>
    ''' acak is filled by BuildReportTable and acaj by BuildDetailTable. Neither builder creates or
    ''' clears its table; each only adds columns and rows. A table that already has these columns
    ''' makes Columns.Add throw, and a table that was never created throws on first use. Either
    ''' exception ends in the Catch block.
    ''' </summary>
    Private acaj, acak As DataTable

    ''' <summary>
    ''' Mode flag read by both builders. "D", "W" and "M" each pick a first query. Only "D" adds a
    ''' Month column and puts the formatted DocumentDate into Year. Any other value keeps the
    ''' default opening SELECT text.
    ''' </summary>
    Private acar As Char


#Region "June,2018 Fin Pack Integration"
    ''' <summary>
    ''' Fills acak from amt.vFinPackSummary for the window fromDate to toDate. The two dates are
    ''' placed in the SQL as quoted literals, so they must be text the server can convert to a date.
    ''' They are also compared as strings with FormatDate output in the loop.
    ''' </summary>
    Private Sub BuildReportTable(ByVal fromDate As String, ByVal toDate As String)
        Dim row As DataRow
        Dim amount1, amount2, amount3, amount4, amount5, amount6 As Double
        Dim filterText, extraText As String

        ' This default text stays only when acar is not "D", "W" or "M"; otherwise one of the
        ' branches below replaces it.
        Dim sql As String = "SELECT *"


        filterText = ""
        amount3 = 0
        amount2 = 0
        amount1 = 0
        amount6 = 0
        amount5 = 0
        amount4 = 0
        extraText = ""
        Dim data As DataTable
        Dim index As Integer

        Try


            data = New DataTable

            ' The "D" query groups on account id, both segments, SegmentOrder and name, and sums
            ' BalanceAsEntered per group. The inner MAX OVER takes the largest ReferenceID and
            ' ReferenceType per TransactionID and TransactionDetailID, so every line of one
            ' transaction detail carries the same reference.
            If acar = "D" Then
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName,SUM(AVRE.BalanceAsEntered) as BalanceAsEntered FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM amt.vFinPackSummary AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                " GROUP BY AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            ElseIf acar = "W" Then
                ' The "W" query lists each account with its segments, SegmentOrder and name once,
                ' ordered by SegmentOrder, without summing balances.
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM amt.vFinPackSummary AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            ElseIf acar = "M" Then
                ' The "M" query has the same text as the "W" query.
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM amt.vFinPackSummary AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            End If

            ' The second statement is appended after a space, so both run as one batch.
            ' DocumentYear, DocumentMonth, MonthName and DocumentDate are maxima per account and
            ' segment set, each taken separately. For example, documents dated in December 2017
            ' and January 2018 give year 2018 and month 12. DocumentDate is the largest text of
            ' the first day of the month in style 6. OrderIndex maps transaction types to numbers:
            ' 'PAY' gives 4 and any type not listed gives 7. The IN subquery keeps only accounts
            ' that have a document in the same window.
            sql = sql & " SELECT DISTINCT t.* From (" & _
                     " SELECT DISTINCT 1 AS SegmentOrder,AVRE.COASegment1 AS Line1,AVRE.COASegment2 AS Line2, " & _
                     "  MAX(DatePart(yyyy,AVRE.DocumentDate)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentYear, " & _
                     "  MAX(DatePart(m,AVRE.DocumentDate)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentMonth, " & _
                     "  MAX(Format(AVRE.DocumentDate,'MMMM')) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS MonthName, " & _
                     "  MAX(CONVERT(nvarchar,CONVERT(dateTime,('01-' + Format(AVRE.DocumentDate,'MMM-yyyy')),6),6)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentDate,AVRE.AccountID, " & _
                     "  AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2,ACOA.Name as AccountName, " & _
                     "  CASE WHEN AVRE.TransactionType IN ('PAL','IAL') THEN " & 1 & _
                     " WHEN AVRE.TransactionType IN ('SCL','DCL') THEN " & 2 & _
                     " WHEN AVRE.TransactionType = 'RCT' THEN " & 3 & _
                     " WHEN AVRE.TransactionType = 'ADV' THEN " & 5 & _
                     " WHEN AVRE.TransactionType IN ('OJV','CJV','J14','J15','J21') THEN " & 6 & _
                     " WHEN AVRE.TransactionType = 'PAY' THEN " & 4 & _
                     " ELSE 7 END AS OrderIndex, " & _
                     "  MAX(AVRE.ReferenceID) OVER(PARTITION BY AVRE.TransactionID,AVRE.TransactionDetailID) AS ReferenceID, " & _
                     "  MAX(AVRE.ReferenceType) OVER(PARTITION BY AVRE.TransactionID,AVRE.TransactionDetailID) AS ReferenceType,AVRE.BalanceAsEntered " & _
                     "   FROM amt.vFinPackSummary AVRE  " & _
                     "  Inner Join gla.ChartOfAccounts ACOA on ACOA.id=AVRE.AccountID " & _
                     "  WHERE AVRE.DocumentDate BETWEEN '" & fromDate & "' AND '" & toDate & "' " & _
                     "  And AVRE.AccountID In (SELECT Distinct AVRE.AccountID " & _
                     "   FROM amt.vFinPackSummary AVRE  WHERE AVRE.DocumentDate BETWEEN '" & fromDate & "' AND '" & toDate & "' " & _
                     ") ) T ORDER BY T.DocumentDate"


            ' The third statement sums AccountBalance only where SegmentOrder is 1, which gives
            ' BegBalance per account. It joins each account to its parent account, so an account
            ' with no matching parent is dropped. Rows are ordered by parent display order and
            ' name, then by the account's own.
            sql = sql & " SELECT t.BegBalance,ACOA.Id AS ACOAId FROM (SELECT DISTINCT a.AccountID,a.AccountName,a.AccountSegValue,a.SegmentOrder as SegOrder,a.AccountTypeID, " & _
                "sum(case WHEN a.SegmentOrder = 1 THEN [AccountBalance] else 0 end) as BegBalance " & _
                "FROM Amt.vFinAccountBalances a GROUP BY a.AccountID,a.AccountName,a.AccountSegValue,a.AccountTypeID,a.SegmentOrder" & _
                ") t " & _
                "INNER JOIN gla.ChartOfAccounts COA on COA.ID=t.AccountID " & _
                "INNER JOIN gla.ChartOfAccounts ACOA on ACOA.ID=COA.ParentAccountID " & _
                "ORDER BY ACOA.DisplayOrder,ACOA.Name,COA.DisplayOrder,COA.Name"

            ' The loop below reads DocumentYear, DocumentDate, DocumentMonth, AccountID,
            ' BalanceAsEntered, ReferenceID, ReferenceType and BegBalance from data by name. A
            ' missing column throws and ends the method in the Catch block.
            FillTable(data, sql)

            ' Month is added first and only in "D" mode, so the column set differs between modes.
            If acar = "D" Then
                acak.Columns.Add("Month")
            End If
            ' Columns.Add with only a name creates String columns, so every value written below is
            ' stored as text, negated values included.
            acak.Columns.Add("ID")
            acak.Columns.Add("Year")
            acak.Columns.Add("Value")
            acak.Columns.Add("AccountID")
            acak.Columns.Add("ReferenceID")
            acak.Columns.Add("ReferenceType")
            acak.Columns.Add("BegBalance")

            ' The row index runs from 0 to Count - 1, so an empty result adds columns but no rows.
            For index = 0 To data.Rows.Count - 1
                amount3 = 0
                amount2 = 0
                amount1 = 0
                amount6 = 0
                amount5 = 0
                amount4 = 0
                ' Option Strict is off, so this is a late-bound comparison. A ReferenceType equal
                ' to False or 0 copies the row across unchanged; every other value goes to the
                ' paired branch.
                If data.Rows(index).Item("ReferenceType") = False Then
                    row = acak.NewRow
                    ' Outside "D" mode, Year holds the numeric DocumentYear. In "D" mode, Year
                    ' gets the style-6 date text and Month gets the month number.
                    If acar <> "D" Then
                        row.Item("Year") = data.Rows(index).Item("DocumentYear")
                    Else
                        row.Item("Year") = data.Rows(index).Item("DocumentDate")
                        row.Item("Month") = data.Rows(index).Item("DocumentMonth")
                    End If
                    row.Item("ID") = data.Rows(index).Item("AccountID")
                    row.Item("Value") = data.Rows(index).Item("BalanceAsEntered")
                    row.Item("AccountID") = data.Rows(index).Item("AccountID")
                    row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID")
                    row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType")
                    row.Item("BegBalance") = data.Rows(index).Item("BegBalance")
                    acak.Rows.Add(row)
                Else

                    ' Every value here is compared as a string. The date test therefore follows
                    ' the text order of FormatDate output against fromDate and toDate, not date
                    ' order. The last clause skips rows whose ReferenceID, formatted the same way,
                    ' equals their AccountID.
                    If (DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) <= toDate And DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) >= fromDate And DateFormatting.FormatDate(data.Rows(index).Item("ReferenceID"), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item("AccountID"), False, True, True)) Then
                        row = acak.NewRow
                        ' In the negated row, Year is set only in "M" or "W" mode, so any other
                        ' mode except "D" leaves it empty. In "D" mode, Month is passed through
                        ' FormatDate here, unlike in the other two branches.
                        If acar <> "D" Then
                            If acar = "M" Or acar = "W" Then
                                row.Item("Year") = Convert.ToInt32(data.Rows(index).Item("DocumentYear"))
                            End If
                        Else
                            row.Item("Year") = data.Rows(index).Item("DocumentDate")
                            row.Item("Month") = DateFormatting.FormatDate(data.Rows(index).Item("DocumentMonth"), False, True, True)
                        End If
                        ' Each numeric field is multiplied by -1. For example, AccountID 12 with
                        ' BalanceAsEntered 250 gives ID -12 and Value -250. The unchanged copy
                        ' added next carries 12 and 250, so the pair sums to zero on Value.
                        row.Item("ID") = data.Rows(index).Item("AccountID") * -1
                        row.Item("Value") = data.Rows(index).Item("BalanceAsEntered") * -1
                        row.Item("AccountID") = data.Rows(index).Item("AccountID") * -1
                        row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID") * -1
                        row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType") * -1
                        row.Item("BegBalance") = data.Rows(index).Item("BegBalance") * -1
                        acak.Rows.Add(row)
                    End If
                    ' This test is the same as the one above, so for each qualifying row the
                    ' negated copy is always followed by the unchanged one.
                    If (DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) <= toDate And DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) >= fromDate And DateFormatting.FormatDate(data.Rows(index).Item("ReferenceID"), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item("AccountID"), False, True, True)) Then
                        row = acak.NewRow
                        If acar <> "D" Then
                        Else
                            row.Item("Month") = data.Rows(index).Item("DocumentMonth")
                        End If
                        ' Year takes DocumentYear here in every mode, including "D", where the
                        ' negated row held the date text.
                        row.Item("Year") = data.Rows(index).Item("DocumentYear")
                        row.Item("ID") = data.Rows(index).Item("AccountID")
                        row.Item("Value") = data.Rows(index).Item("BalanceAsEntered")
                        row.Item("AccountID") = data.Rows(index).Item("AccountID")
                        row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID")
                        row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType")
                        row.Item("BegBalance") = data.Rows(index).Item("BegBalance")
                        acak.Rows.Add(row)
                    End If
                End If
            Next

        Catch ex As Exception
            ' The error handler gets the exception's Source and Message. Rows added to acak before
            ' the failure stay in the table.
            AppState.HandleError("" & ex.Source, ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fills acaj in the same way as BuildReportTable, but reads from Amt.vFinPackFlashReport and
    ''' adds a constant IsFlash column set to 1 in the second query. Its loop, column set and
    ''' pairing rules match BuildReportTable exactly, so a change to one usually needs the same
    ''' change in the other.
    ''' </summary>
    Private Sub BuildDetailTable(ByVal fromDate As String, ByVal toDate As String)
        Dim row As DataRow
        Dim amount1, amount2, amount3, amount4, amount5, amount6 As Double
        Dim filterText, extraText As String

        ' This default text is used only when acar is not "D", "W" or "M". Even then, the
        ' statements appended below are joined directly onto it.
        Dim sql As String = "SELECT * FROM Amt.vFinPackFlashReport"


        filterText = ""
        amount3 = 0
        amount2 = 0
        amount1 = 0
        amount6 = 0
        amount5 = 0
        amount4 = 0
        extraText = ""
        Dim data As DataTable
        Dim index As Integer

        Try


            data = New DataTable

            ' These three mode queries match those in BuildReportTable, with the flash-report view
            ' as the source.
            If acar = "D" Then
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName,SUM(AVRE.BalanceAsEntered) as BalanceAsEntered FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM Amt.vFinPackFlashReport AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                " GROUP BY AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            ElseIf acar = "W" Then
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM Amt.vFinPackFlashReport AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            ElseIf acar = "M" Then
                sql = ("SELECT * FROM (" & _
                "SELECT DISTINCT AVRE.id,AVRE.COASegment1,AVRE.COASegment2,AVRE.SegmentOrder,AVRE.AccountName FROM " & _
                "(SELECT DISTINCT MAX(AUR.ReferenceID) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceID,MAX(AUR.ReferenceType) OVER(PARTITION BY AUR.TransactionID,AUR.TransactionDetailID) as ReferenceType,AUR.*,COA.SegmentOrder FROM Amt.vFinPackFlashReport AUR INNER JOIN gla.ChartOfAccounts COA ON COA.id = AUR.AccountID) AVRE" & _
                ") as AVD ORDER BY AVD.SegmentOrder")
            End If

            ' The `& 1 &` places the literal 1 in the SQL text as IsFlash on every row. The loop
            ' does not copy it into acaj.
            sql = sql & " SELECT DISTINCT t.* From (" & _
                     " SELECT DISTINCT 1 AS SegmentOrder,AVRE.COASegment1 AS Line1,AVRE.COASegment2 AS Line2, " & _
                     "  MAX(DatePart(yyyy,AVRE.DocumentDate)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentYear, " & _
                     "  MAX(DatePart(m,AVRE.DocumentDate)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentMonth, " & _
                     "  MAX(Format(AVRE.DocumentDate,'MMMM')) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS MonthName, " & _
                     "  MAX(CONVERT(nvarchar,CONVERT(dateTime,('01-' + Format(AVRE.DocumentDate,'MMM-yyyy')),6),6)) OVER(PARTITION BY AVRE.AccountID,AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2) AS DocumentDate,AVRE.AccountID, " & _
                     "  AVRE.COASegment1,AVRE.ACOASegment1,AVRE.COASegment2,AVRE.ACOASegment2,ACOA.Name as AccountName, " & _
                     "  CASE WHEN AVRE.TransactionType IN ('PAL','IAL') THEN " & 1 & _
                     " WHEN AVRE.TransactionType IN ('SCL','DCL') THEN " & 2 & _
                     " WHEN AVRE.TransactionType = 'RCT' THEN " & 3 & _
                     " WHEN AVRE.TransactionType = 'ADV' THEN " & 5 & _
                     " WHEN AVRE.TransactionType IN ('OJV','CJV','J14','J15','J21') THEN " & 6 & _
                     " WHEN AVRE.TransactionType = 'PAY' THEN " & 4 & _
                     " ELSE 7 END AS OrderIndex, " & 1 & " AS IsFlash, " & _
                     "  MAX(AVRE.ReferenceID) OVER(PARTITION BY AVRE.TransactionID,AVRE.TransactionDetailID) AS ReferenceID, " & _
                     "  MAX(AVRE.ReferenceType) OVER(PARTITION BY AVRE.TransactionID,AVRE.TransactionDetailID) AS ReferenceType,AVRE.BalanceAsEntered " & _
                     "   FROM Amt.vFinPackFlashReport AVRE  " & _
                     "  Inner Join gla.ChartOfAccounts ACOA on ACOA.id=AVRE.AccountID " & _
                     "  WHERE AVRE.DocumentDate BETWEEN '" & fromDate & "' AND '" & toDate & "' " & _
                     "  And AVRE.AccountID In (SELECT Distinct AVRE.AccountID " & _
                     "   FROM Amt.vFinPackFlashReport AVRE  WHERE AVRE.DocumentDate BETWEEN '" & fromDate & "' AND '" & toDate & "' " & _
                     ") ) T ORDER BY T.DocumentDate"


            ' Beginning balances come from the same Amt.vFinAccountBalances query used for acak.
            sql = sql & " SELECT t.BegBalance,ACOA.Id AS ACOAId FROM (SELECT DISTINCT a.AccountID,a.AccountName,a.AccountSegValue,a.SegmentOrder as SegOrder,a.AccountTypeID, " & _
                "sum(case WHEN a.SegmentOrder = 1 THEN [AccountBalance] else 0 end) as BegBalance " & _
                "FROM Amt.vFinAccountBalances a GROUP BY a.AccountID,a.AccountName,a.AccountSegValue,a.AccountTypeID,a.SegmentOrder" & _
                ") t " & _
                "INNER JOIN gla.ChartOfAccounts COA on COA.ID=t.AccountID " & _
                "INNER JOIN gla.ChartOfAccounts ACOA on ACOA.ID=COA.ParentAccountID " & _
                "ORDER BY ACOA.DisplayOrder,ACOA.Name,COA.DisplayOrder,COA.Name"

            ' The columns read by the loop must appear in what FillTable puts into data, as for
            ' acak.
            FillTable(data, sql)

            ' acaj needs the same fresh-table precondition as acak: a second call adds columns
            ' whose names already exist and fails in Columns.Add.
            If acar = "D" Then
                acaj.Columns.Add("Month")
            End If
            acaj.Columns.Add("ID")
            acaj.Columns.Add("Year")
            acaj.Columns.Add("Value")
            acaj.Columns.Add("AccountID")
            acaj.Columns.Add("ReferenceID")
            acaj.Columns.Add("ReferenceType")
            acaj.Columns.Add("BegBalance")

            For index = 0 To data.Rows.Count - 1
                amount3 = 0
                amount2 = 0
                amount1 = 0
                amount6 = 0
                amount5 = 0
                amount4 = 0
                ' As in BuildReportTable, a ReferenceType of False or 0 copies the row across
                ' unchanged.
                If data.Rows(index).Item("ReferenceType") = False Then
                    row = acaj.NewRow
                    If acar <> "D" Then
                        row.Item("Year") = data.Rows(index).Item("DocumentYear")
                    Else
                        row.Item("Year") = data.Rows(index).Item("DocumentDate")
                        row.Item("Month") = data.Rows(index).Item("DocumentMonth")
                    End If
                    row.Item("ID") = data.Rows(index).Item("AccountID")
                    row.Item("Value") = data.Rows(index).Item("BalanceAsEntered")
                    row.Item("AccountID") = data.Rows(index).Item("AccountID")
                    row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID")
                    row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType")
                    row.Item("BegBalance") = data.Rows(index).Item("BegBalance")
                    acaj.Rows.Add(row)
                Else

                    ' The date window and the ReferenceID-versus-AccountID test are string
                    ' comparisons of FormatDate output.
                    If (DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) <= toDate And DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) >= fromDate And DateFormatting.FormatDate(data.Rows(index).Item("ReferenceID"), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item("AccountID"), False, True, True)) Then
                        row = acaj.NewRow
                        If acar <> "D" Then
                            If acar = "M" Or acar = "W" Then
                                row.Item("Year") = Convert.ToInt32(data.Rows(index).Item("DocumentYear"))
                            End If
                        Else
                            row.Item("Year") = data.Rows(index).Item("DocumentDate")
                            row.Item("Month") = DateFormatting.FormatDate(data.Rows(index).Item("DocumentMonth"), False, True, True)
                        End If
                        ' The negated copy of each qualifying row. Its unchanged partner is added
                        ' just after, so the pair sums to zero on Value.
                        row.Item("ID") = data.Rows(index).Item("AccountID") * -1
                        row.Item("Value") = data.Rows(index).Item("BalanceAsEntered") * -1
                        row.Item("AccountID") = data.Rows(index).Item("AccountID") * -1
                        row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID") * -1
                        row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType") * -1
                        row.Item("BegBalance") = data.Rows(index).Item("BegBalance") * -1
                        acaj.Rows.Add(row)
                    End If
                    ' This is the same test as above, so the unchanged copy is added whenever the
                    ' negated one was.
                    If (DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) <= toDate And DateFormatting.FormatDate(data.Rows(index).Item("DocumentDate"), False, True, True) >= fromDate And DateFormatting.FormatDate(data.Rows(index).Item("ReferenceID"), False, True, True) <> DateFormatting.FormatDate(data.Rows(index).Item("AccountID"), False, True, True)) Then
                        row = acaj.NewRow
                        If acar <> "D" Then
                        Else
                            row.Item("Month") = data.Rows(index).Item("DocumentMonth")
                        End If
                        row.Item("Year") = data.Rows(index).Item("DocumentYear")
                        row.Item("ID") = data.Rows(index).Item("AccountID")
                        row.Item("Value") = data.Rows(index).Item("BalanceAsEntered")
                        row.Item("AccountID") = data.Rows(index).Item("AccountID")
                        row.Item("ReferenceID") = data.Rows(index).Item("ReferenceID")
                        row.Item("ReferenceType") = data.Rows(index).Item("ReferenceType")
                        row.Item("BegBalance") = data.Rows(index).Item("BegBalance")
                        acaj.Rows.Add(row)
                    End If
                End If
            Next

        Catch ex As Exception
            ' Failures are reported through the handler, and any rows already in acaj remain.
            AppState.HandleError("" & ex.Source, ex.Message, "")
        End Try

    End Sub
#End Region

End Class
