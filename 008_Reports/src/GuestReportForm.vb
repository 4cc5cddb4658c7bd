' Builds a guest status report for one chosen date and shows it in a Crystal Reports viewer, or
' exports or prints it. ShowReport stores the date and the print and export flags, then opens the
' form as a dialog. Load clamps the date, creates the report document and controller, and calls
' btnShow_Click, which the Show button also runs. btnShow_Click loads the layout, fills the header
' labels, styles the fields, runs FillDataToReport, binds the dataset, and then exports, prints or
' shows the viewer. FillDataToReport runs one unioned query, builds one report row per result row
' with a status code chosen from its columns, calls HaveBIKOrEK for room flags, and writes eleven
' totals into text objects.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Partial Public Class GuestReportForm
    ''' <summary>
    ''' Prefix for every location passed to AppState.HandleError, joined to a method name such as
    ''' ".FillDataToReport"; ShowReport and Load both report under ".New".
    ''' </summary>
    Private formName As String = "frmDMIAuditingCockpitReport"
    Private reportDocument As ReportDocument
    Private reportData As ReportDataSet11
    ''' <summary>
    ''' Created with the form and reused on every run. btnShow_Click docks it, adds it to Controls
    ''' and sets its ReportSource; FormClosed clears that source.
    ''' </summary>
    Private reportViewer As CrystalReportViewer = New CrystalReportViewer
    Private reportTable As DataTable
    Private controller As ReportController
    ''' <summary>
    ''' Set by ShowReport before the dialog opens and read by btnShow_Click, which prints and then
    ''' closes the form when it is True.
    ''' </summary>
    Private printReport As Boolean = False
    ''' <summary>
    ''' When True, btnShow_Click exports to disk and closes the form, unless printReport keeps it
    ''' open until the print step.
    ''' </summary>
    Private exportReport As Boolean
    Private reportFilter As String = ""
    ''' <summary>
    ''' Requested report date; Load copies it into dtpDate, but never later than
    ''' AppState.ReferenceDate.
    ''' </summary>
    Private selectedDate As Date
    ''' <summary>
    ''' The fields must be set before ShowDialog, because ShowDialog raises Load, which reads
    ''' selectedDate and runs btnShow_Click, which reads both flags. ShowDialog blocks until the
    ''' form closes, so this call returns only after the report has been shown, printed or exported.
    ''' </summary>
    Public Sub ShowReport(ByVal printNow As Boolean, ByVal reportDate As Date, Optional ByVal exportToDisk As Boolean = False)
        Try
            Me.printReport = printNow
            Me.exportReport = exportToDisk
            Me.selectedDate = reportDate
            Me.ShowDialog()
        Catch exp As Exception
            AppState.HandleError(formName & ".New", exp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the dataset's table, runs one query built from several UNION branches for the date in
    ''' dtpDate, and maps each result row to a new DT02 row, deriving the code in Field30 from the
    ''' row's status column and counters. It sums eleven totals along the way and writes them into
    ''' the loaded reportDocument. reportData and reportDocument must already exist, as
    ''' btnShow_Click ensures.
    ''' </summary>
    Private Sub FillDataToReport()
        Dim hasRepresentative As Boolean
        Dim hasVeranda As Boolean
        Dim newRow As DataRow
        Dim resultTable As DataTable
        Dim guestDateStatus As Integer
        Dim statusCode As Integer
        Dim rowIndex As Integer
        Dim command As SqlClient.SqlCommand = Nothing
        Dim adapter As SqlClient.SqlDataAdapter = Nothing
        Dim sql As String = ""
        Dim columnsPart1 As String = ""
        Dim fromPart1 As String = ""
        Dim wherePart1 As String = ""
        Dim filterPart1a As String = ""
        Dim filterPart1b As String = ""
        Dim columnsPart2 As String = ""
        Dim fromPart2 As String = ""
        Dim wherePart2 As String = ""
        Dim filterPart2a As String = ""
        Dim filterPart2b As String = ""
        Dim columnsPart3 As String = ""
        Dim fromPart3 As String = ""
        Dim wherePart3 As String = ""
        Dim filterPart3a As String = ""
        Dim filterPart3b As String = ""
        hasVeranda = False
        hasRepresentative = False
        Dim selectPart3 As String = ""
        Dim selectPart4 As String = ""
        Dim selectPart1 As String = ""
        Dim selectPart2 As String = ""
        Try
            ' Concatenating integer literals with text gives the string "1, 2, 3, NulL, 1, 2, 3";
            ' the filter parts below likewise become "5, 5" and "6, 6".
            columnsPart1 = "" & 1 & ", " & 2 & ", " & 3 & ", NulL, " & 1 & ", " & 2 & ", " & 3 & ""
            fromPart1 = ""
            wherePart1 = ""
            filterPart1a = "" & 5 & ", " & 5 & ""
            filterPart1b = "" & 6 & ", " & 6 & ""
            columnsPart2 = "" & 1 & ", " & 2 & ", " & 3 & ", NulL, " & 1 & ", " & 2 & ", " & 3 & ""
            fromPart2 = ""
            wherePart2 = ""
            filterPart2a = "" & 5 & ", " & 5 & ""
            filterPart2b = "" & 6 & ", " & 6 & ""
            columnsPart3 = "" & 1 & ", " & 2 & ", " & 3 & ", NulL, " & 1 & ", " & 2 & ", " & 3 & ""
            fromPart3 = ""
            wherePart3 = ""
            filterPart3a = "" & 5 & ", " & 5 & ""
            filterPart3b = "" & 6 & ", " & 6 & ""
            selectPart3 = ""
            selectPart4 = ""
            selectPart1 = ""
            selectPart2 = ""

            ' First of eight SELECT branches joined by UNION. UNION removes duplicate rows across
            ' all branches, so a row produced by more than one branch appears once in resultTable.
            sql = "SElECT   " & selectPart1 & ", " & selectPart2 & _
                    " FROM (   SELECT    " & columnsPart1 & _
                    "   FROM bZjjTable5 " & fromPart1 & _
                    "   WHERE  bZjjTable5.bZjjTableField21 IS NULL " & wherePart1 & _
                    " ) AS bZjjjTable1 LEFT JOIN (   SELECT    " & filterPart1a & _
                    " ) AS bZjjjTable2 ON (bZjjjTable1.bZjjTableField1=bZjjjTable2.bZjjTableField2) LEFT JOIN (   SELECT    " & filterPart1b & _
                    " ) AS bZjjjTable3 ON (bZjjjTable1.bZjjTableField1=bZjjjTable3.bZjjTableField3)"
            sql &= "  UNION  "
            sql = sql & "  SELECT   " & selectPart1 & ", " & selectPart2 & _
                    " FROM (   SELECT    " & columnsPart1 & _
                    "   FROM bZjjTable5 " & fromPart1 & _
                    "   WHERE  bZjjTable5.bZjjTableField21 IS NULL " & wherePart1 & _
                    " ) AS bZjjjTable1 LEFT JOIN (   SELECT    " & filterPart1a & _
                    " ) AS bZjjjTable2 ON (bZjjjTable1.bZjjTableField1=bZjjjTable2.bZjjTableField2) LEFT JOIN (   SELECT    " & filterPart1b & _
                    " ) AS bZjjjTable3 ON (bZjjjTable1.bZjjTableField1=bZjjjTable3.bZjjTableField3)"
            sql &= "  UNION  "
            sql = sql & "  SELECT   " & selectPart3 & ", " & selectPart4 & _
                    " FROM (   SELECT    " & columnsPart2 & _
                    "   FROM bZjjTable5 " & fromPart2 & _
                    "   WHERE  bZjjTable5.bZjjTableField21 IS NULL " & wherePart2 & _
                    " ) AS bZjjjTable1 LEFT JOIN (   SELECT    " & filterPart2a & _
                    " ) AS bZjjjTable2 ON (bZjjjTable1.bZjjTableField1=bZjjjTable2.bZjjTableField2) LEFT JOIN (   SELECT    " & filterPart2b & _
                    " ) AS bZjjjTable3 ON (bZjjjTable1.bZjjTableField1=bZjjjTable3.bZjjTableField1)"
            sql &= "  UNION  "
            sql = sql & "  SELECT   " & selectPart3 & ", " & selectPart4 & _
                    " FROM (   SELECT    " & columnsPart2 & _
                    "   FROM bZjjTable5 " & fromPart2 & _
                    "   WHERE  bZjjTable5.bZjjTableField21 IS NULL " & wherePart2 & _
                    " ) AS bZjjjTable1 LEFT JOIN (   SELECT    " & filterPart2a & _
                    " ) AS bZjjjTable2 ON (bZjjjTable1.bZjjTableField1=bZjjjTable2.bZjjTableField2) LEFT JOIN (   SELECT    " & filterPart2b & _
                    " ) AS bZjjjTable3 ON (bZjjjTable1.bZjjTableField1=bZjjjTable3.bZjjTableField1)"
            sql &= "  UNION  "
            sql = sql & "  SELECT    " & columnsPart3 & _
                    "   FROM bZjjTable6 " & fromPart3 & _
                    "   WHERE  " & wherePart3 & _
                    " AND bZjjTableField22 IN (" & filterPart3a & _
                    ", " & filterPart3b & ")"
            sql &= "  UNION  "
            ' AppState.IsInitialized was copied from chkGuestDateIn by btnShow_Click just before
            ' this runs, so the checkbox picks 13 or 5. The value is spliced into the sixth branch
            ' as a literal, not as a parameter.
            If AppState.IsInitialized = True Then
                guestDateStatus = 13
            Else
                guestDateStatus = 5
            End If
            sql = sql & "  SELECT    " & columnsPart3 & _
                    "   FROM bZjjTable6 " & fromPart3 & _
                    "   WHERE  " & wherePart3 & _
                    " AND bZjjTableField22 IN (" & filterPart3a & _
                    ", " & filterPart3b & _
                    ") AND bZjjTableField23 = " & guestDateStatus & " "
            sql &= "  UNION  "
            sql = sql & "  SELECT    " & columnsPart3 & _
                    "   FROM bZjjTable6 " & fromPart3 & _
                    "   WHERE  " & wherePart3 & _
                    " AND bZjjTableField22 IN (" & filterPart3a & _
                    ", " & filterPart3b & ")"
            sql &= "  UNION  "
            ' The last branch keeps rows of bZjjTable7 that have no matching bZjjTable5 row, since
            ' the LEFT JOIN with the IS NULL test drops every matched row. It also requires @PDate
            ' to fall between bZjjTableField5 and bZjjTableField7, both ends included.
            sql &= "  SELECT    bZjjjTable1.bZjjTableField1 "
            sql &= "   FROM bZjjTable7 AS bZjjjTable1 "
            sql &= "   LEFT JOIN bZjjTable5 AS bZjjjTable4 ON bZjjjTable1.bZjjTableField1 = bZjjjTable4.bZjjTableField5 "
            sql &= "   WHERE  bZjjjTable1.bZjjTableField21 IS NULL "
            sql &= "   AND bZjjjTable1.bZjjTableField5 <= @PDate "
            sql &= "   AND bZjjjTable1.bZjjTableField7 >= @PDate "
            sql &= "   AND bZjjjTable4.bZjjTableField5 IS NULL "
            sql &= "  "
            ' ORDER BY after the final branch sorts the whole unioned result, not only the last
            ' branch.
            sql &= " ORDER By bZjjjTableField35, BV"

            resultTable = New DataTable
            adapter = New SqlClient.SqlDataAdapter
            ' The command runs on the shared AppState.DbConnection. SqlDataAdapter.Fill opens a
            ' closed connection and closes it again afterwards.
            adapter.SelectCommand = New SqlClient.SqlCommand(sql, AppState.DbConnection)
            ' Allows 120 seconds for this query instead of the default 30.
            adapter.SelectCommand.CommandTimeout = 120
            With adapter.SelectCommand.Parameters
                .Clear()
                ' @PDate receives the picker value as text produced by DateFormatting.FormatDate,
                ' so the server converts that text when it compares it with the date columns.
                .AddWithValue("@PDate", DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True))
            End With
            resultTable.Rows.Clear()
            Me.reportData.ReportTables("DT01").Rows.Clear()
            ' Every row is read into memory here, and the adapter is disposed before any row is
            ' processed.
            adapter.Fill(resultTable)
            adapter.Dispose()
            ' Running totals for TB01 to TB11, filled in the loop and written to the report after
            ' it.
            Dim total01 As Double = 0
            Dim total02 As Double = 0
            Dim total03 As Double = 0
            Dim total04 As Double = 0
            Dim total05 As Double = 0
            Dim total06 As Double = 0
            Dim total07 As Double = 0
            Dim total08 As Double = 0
            Dim total09 As Double = 0
            Dim total10 As Double = 0
            Dim total11 As Double = 0
            With resultTable
                ' Each result row yields exactly one DT02 row, added after the status branch
                ' whatever code the row carries.
                For rowIndex = 0 To (.Rows.Count - 1)
                    newRow = Me.reportData.ReportTables("DT02").NewRow
                    hasVeranda = False : hasRepresentative = False
                    newRow("Field89") = .Rows(rowIndex).Item("bZjjjTableField1")
                    newRow("Field15") = .Rows(rowIndex).Item("bZjjjTableField6")
                    newRow("Field16") = .Rows(rowIndex).Item("bZjjjTableField5")
                    newRow("Field17") = .Rows(rowIndex).Item("bZjjjTableField3")
                    ' Val yields 0 for text that does not start with a number. The display pattern
                    ' comes from AppState.AmountFormat.
                    newRow("Field3") = Format(Val(.Rows(rowIndex).Item("bZjjjTableField14")), AppState.AmountFormat)
                    newRow("Field4") = Format(Val(.Rows(rowIndex).Item("bZjjjTableField9")), AppState.AmountFormat)
                    newRow("Field5") = Format(Val(.Rows(rowIndex).Item("bZjjjTableField10")), AppState.AmountFormat)
                    newRow("Field6") = Format(Val(.Rows(rowIndex).Item("bZjjjTableField11")), AppState.AmountFormat)
                    newRow("Field7") = Format(Val(.Rows(rowIndex).Item("bZjjjTableField12")), AppState.AmountFormat)
                    newRow("Field19") = .Rows(rowIndex).Item("bZjjjTableField13")
                    newRow("Field20") = .Rows(rowIndex).Item("bZjjjTableField8")
                    newRow("Field21") = .Rows(rowIndex).Item("bZjjjTableField20")
                    newRow("Field22") = .Rows(rowIndex).Item("bZjjjTableField21")
                    newRow("Field23") = .Rows(rowIndex).Item("bZjjjTableField16")
                    newRow("Field24") = .Rows(rowIndex).Item("bZjjjTableField17")
                    newRow("Field25") = .Rows(rowIndex).Item("bZjjjTableField18")
                    ' The status column bZjjjTableField36 decides Field30 and Field60 through
                    ' exact text comparisons. A code that matches none of the branches still adds
                    ' the row, with both fields left unset.
                    If .Rows(rowIndex).Item("bZjjjTableField36") = "P" Then
                        newRow("Field60") = ""
                        ' Both dates go through FormatDate and are compared as strings, so
                        ' "earlier" follows the text order of that output. The first positive
                        ' counter wins. For example, a row with an earlier date and
                        ' bZjjjTableField10 = 2 gets "P" even when bZjjjTableField11 is 3.
                        Dim arrivalDate As String = DateFormatting.FormatDate(CStr(CDate(.Rows(rowIndex).Item("bZjjjTableField5"))), False, True, True)
                        If arrivalDate < DateFormatting.FormatDate(CStr(Me.dtpDate.Value.Date), False, True, True) And Val(.Rows(rowIndex).Item("bZjjjTableField10")) > 0 Then
                            newRow("Field30") = "P"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField11")) > 0 Then
                            newRow("Field30") = "T"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField12")) > 0 Then
                            ' hasVeranda and hasRepresentative are declared once for the whole
                            ' loop. HaveBIKOrEK assigns them only when TKBilik has a row for the
                            ' room, so each row clears them first and with no row they stay False.
                            Call HaveBIKOrEK(CInt(Val(.Rows(rowIndex).Item("bZjjjTableField1"))), hasVeranda, hasRepresentative)
                            ' With both room flags set, bZjjjTableField35 chooses between "BP(VE)"
                            ' and "B(VE)". A representative alone gives "E". A veranda alone, or
                            ' neither flag, gives "BK".
                            If hasRepresentative = True And hasVeranda = True Then
                                If CBool(.Rows(rowIndex).Item("bZjjjTableField35")) Then
                                    newRow("Field30") = "BP(VE)"
                                Else
                                    newRow("Field30") = "B(VE)"
                                End If
                            ElseIf hasRepresentative = True Then
                                newRow("Field30") = "E"
                            Else
                                newRow("Field30") = "BK"
                            End If
                        Else
                            ' "X" means none of the three counters tested above is positive.
                            newRow("Field30") = "X"
                        End If
                    ' PX, TX, O, R, V, C and M set only Field30 and leave Field60 unset.
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "PX" Then
                        newRow("Field30") = "PX"
                    ' Works like the "P" branch, with two differences: Field60 becomes "1", and a
                    ' positive bZjjjTableField32 gives "S" before bZjjjTableField12 is tested.
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "T" Then
                        newRow("Field60") = "1"
                        Dim transferDate As String = DateFormatting.FormatDate(CStr(CDate(.Rows(rowIndex).Item("bZjjjTableField5"))), False, True, True)
                        If transferDate < DateFormatting.FormatDate(CStr(Me.dtpDate.Value.Date), False, True, True) And Val(.Rows(rowIndex).Item("bZjjjTableField10")) > 0 Then
                            newRow("Field30") = "P"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField11")) > 0 Then
                            newRow("Field30") = "T"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField32")) > 0 Then
                            newRow("Field30") = "S"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField12")) > 0 Then
                            Call HaveBIKOrEK(CInt(Val(.Rows(rowIndex).Item("bZjjjTableField1"))), hasVeranda, hasRepresentative)
                            If hasRepresentative = True And hasVeranda = True Then
                                If CBool(.Rows(rowIndex).Item("bZjjjTableField35")) Then
                                    newRow("Field30") = "BP(VE)"
                                Else
                                    newRow("Field30") = "B(VE)"
                                End If
                            ElseIf hasRepresentative = True Then
                                newRow("Field30") = "E"
                            Else
                                newRow("Field30") = "BK"
                            End If
                        Else
                            newRow("Field30") = "X"
                        End If
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "TX" Then
                        newRow("Field30") = "TX"
                    ' Applies the same priority as "P" but to other columns: bZjjjTableField22,
                    ' then 26, then 23. No date test is made.
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "N" Then
                        newRow("Field60") = ""
                        If Val(.Rows(rowIndex).Item("bZjjjTableField22")) > 0 Then
                            newRow("Field30") = "P"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField26")) > 0 Then
                            newRow("Field30") = "T"
                        ElseIf Val(.Rows(rowIndex).Item("bZjjjTableField23")) > 0 Then
                            Call HaveBIKOrEK(CInt(Val(.Rows(rowIndex).Item("bZjjjTableField1"))), hasVeranda, hasRepresentative)
                            If hasRepresentative = True And hasVeranda = True Then
                                If CBool(.Rows(rowIndex).Item("bZjjjTableField35")) Then
                                    newRow("Field30") = "BP(VE)"
                                Else
                                    newRow("Field30") = "B(VE)"
                                End If
                            ElseIf hasRepresentative = True Then
                                newRow("Field30") = "E"
                            Else
                                newRow("Field30") = "BK"
                            End If
                        Else
                            newRow("Field30") = "X"
                        End If
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "X" Then
                        newRow("Field60") = ""
                        newRow("Field30") = "Wash Out"
                    ' The first test compares full date values; a later bZjjjTableField5 gives
                    ' "DO". The second compares FormatDate text; an earlier one gives "DI". If
                    ' FormatDate yields the same text for both dates, the row falls through to
                    ' "D".
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "D" Then
                        newRow("Field60") = ""
                        If CDate(.Rows(rowIndex).Item("bZjjjTableField5")) > CDate(.Rows(rowIndex).Item("bZjjjTableField7")) Then
                            newRow("Field30") = "DO"
                        ElseIf DateFormatting.FormatDate(CStr(CDate(.Rows(rowIndex).Item("bZjjjTableField5"))), False, True, True) < DateFormatting.FormatDate(CStr(CDate(.Rows(rowIndex).Item("bZjjjTableField7"))), False, True, True) Then
                            newRow("Field30") = "DI"
                        Else
                            newRow("Field30") = "D"
                        End If
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "O" Then
                        newRow("Field30") = "OOO"
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "R" Then
                        newRow("Field30") = "R"
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "V" Then
                        newRow("Field30") = "V"
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "C" Then
                        newRow("Field30") = "C"
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "M" Then
                        newRow("Field30") = "M"
                    ElseIf .Rows(rowIndex).Item("bZjjjTableField36") = "W" Then
                        ' For "W", X is written into the source row in resultTable and into
                        ' Field10 and Field9 of the new row. Field30 and Field60 stay unset.
                        .Rows(rowIndex).Item("bZjjjTableField30") = "X"
                        newRow("Field10") = "X"
                        newRow("Field9") = "X"
                    End If
                    Me.reportData.ReportTables("DT02").Rows.Add(newRow)
                    ' Val turns a non-numeric status into 0, so such a row is left out of the
                    ' first three totals.
                    statusCode = CInt(Val(.Rows(rowIndex).Item("bZjjjTableField13")))
                    ' Only statuses above 4, except 12, count toward total01 to total03. For
                    ' example, 5 and 13 are included, while 4 and 12 are not.
                    If statusCode > 4 And Not statusCode = 12 Then
                        ' Format returns text, so each value is rounded to the AppState.AmountFormat
                        ' pattern and converted back before it is added. These totals sum the
                        ' shown figures, not the raw ones.
                        total01 += Format(Val(.Rows(rowIndex).Item("bZjjjTableField20")), AppState.AmountFormat)
                        total02 += Format(Val(.Rows(rowIndex).Item("bZjjjTableField21")), AppState.AmountFormat)
                        total03 += Format(Val(.Rows(rowIndex).Item("bZjjjTableField16")), AppState.AmountFormat)
                    End If
                    ' total04 and total05 include every row, whatever its status.
                    total04 += Format(Val(.Rows(rowIndex).Item("bZjjjTableField17")), AppState.AmountFormat)
                    total05 += Format(Val(.Rows(rowIndex).Item("bZjjjTableField18")), AppState.AmountFormat)
                    ' Rows whose bZjjjTableField14 is "3" or "4" lower total06, and all other rows
                    ' raise it, each by its rounded display value.
                    If .Rows(rowIndex).Item("bZjjjTableField14") = "3" Or .Rows(rowIndex).Item("bZjjjTableField14") = "4" Then
                        total06 -= Val(Format(Val(.Rows(rowIndex).Item("bZjjjTableField19")), AppState.AmountFormat))
                    Else
                        total06 += Val(Format(Val(.Rows(rowIndex).Item("bZjjjTableField19")), AppState.AmountFormat))
                    End If
                    ' total07 to total11 add raw Val values without rounding, so they can differ
                    ' from the sum of the formatted figures shown per row. For example, with a
                    ' two-decimal pattern, three rows of 0.004 each show 0.00, yet the total is
                    ' 0.012 and shows 0.01.
                    total07 += Val(.Rows(rowIndex).Item("bZjjjTableField9"))
                    total08 += Val(.Rows(rowIndex).Item("bZjjjTableField10"))
                    total09 += Val(.Rows(rowIndex).Item("bZjjjTableField11"))
                    total10 += Val(.Rows(rowIndex).Item("bZjjjTableField12"))
                    total11 += Val(.Rows(rowIndex).Item("bZjjjTableField32"))
                Next
            End With
            ' The totals go into text objects of the layout that btnShow_Click loaded, so this
            ' step needs reportDocument to be loaded first.
            With Me.controller
                .FindTextObject("TB01", Me.reportDocument).Text = Format(total01, AppState.AmountFormat)
                .FindTextObject("TB02", Me.reportDocument).Text = Format(total02, AppState.AmountFormat)
                .FindTextObject("TB03", Me.reportDocument).Text = Format(total03, AppState.AmountFormat)
                .FindTextObject("TB04", Me.reportDocument).Text = Format(total04, AppState.AmountFormat)
                .FindTextObject("TB05", Me.reportDocument).Text = Format(total05, AppState.AmountFormat)
                .FindTextObject("TB06", Me.reportDocument).Text = Format(total06, AppState.AmountFormat)
                .FindTextObject("TB07", Me.reportDocument).Text = Format(total07, AppState.AmountFormat)
                .FindTextObject("TB08", Me.reportDocument).Text = Format(total08, AppState.AmountFormat)
                .FindTextObject("TB09", Me.reportDocument).Text = Format(total09, AppState.AmountFormat)
                .FindTextObject("TB10", Me.reportDocument).Text = Format(total10, AppState.AmountFormat)
                .FindTextObject("TB11", Me.reportDocument).Text = Format(total11, AppState.AmountFormat)
            End With
        Catch exp As SqlClient.SqlException
            ' A SQL failure logs the full query text and the picked date, to help reproduce it.
            ' All other failures log only the message.
            AppState.HandleError(formName & ".FillDataToReport", exp.Message, sql & " " & Me.dtpDate.Value)
        Catch exp As Exception
            AppState.HandleError(formName & ".FillDataToReport", exp.Message, "")
        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Looks up one room in TKBilik and passes its veranda and representative flags back through
    ''' the ByRef arguments. When the room has no row, or the query fails first, the caller's values
    ''' stay as they were.
    ''' </summary>
    Private Sub HaveBIKOrEK(ByVal roomNo As Integer, ByRef hasVeranda As Boolean, ByRef hasRepresentative As Boolean)
        Dim sql As String = ""
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Try
            sql = "Select TKAnggotaVeranda, TKWakil from TKBilik where TKNoBilik = @NoBilik"
            command = New SqlClient.SqlCommand
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' The room number is sent as a parameter, not spliced into the SQL text.
                .Parameters.AddWithValue("@NoBilik", roomNo)
                reader = .ExecuteReader
                ' Only the first row is read. Each column is converted to Boolean on assignment,
                ' so a DBNull value raises an error, which the general Catch handles, and any flag
                ' not yet assigned keeps its earlier value.
                If reader.HasRows Then
                    reader.Read()
                    hasVeranda = reader("TKAnggotaVeranda") : hasRepresentative = reader("TKWakil")
                End If
            End With

        Catch exp As SqlClient.SqlException
            AppState.HandleError(formName & ".HaveBIKOrEK", exp.Message, sql & " " & roomNo)
        Catch exp As Exception
            AppState.HandleError(formName & ".HaveBIKOrEK", exp.Message, "")
        Finally
            ' The reader is closed on every call, because this method runs once per qualifying row
            ' on the shared connection, and an open reader blocks further commands on that
            ' connection unless multiple active result sets are enabled.
            If reader IsNot Nothing Then
                If reader.IsClosed = False Then reader.Close()
                reader = Nothing
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This drops the report references, detaches the viewer and closes the report document, so
    ''' nothing keeps the loaded layout alive after closing.
    ''' </summary>
    Private Sub GuestReportForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.reportData = Nothing
        ' The viewer is detached before the document is closed and disposed, so it never holds a
        ' closed document.
        Me.reportViewer.ReportSource = Nothing
        If Me.reportDocument IsNot Nothing Then
            Me.reportDocument.Close()
            Me.reportDocument.Dispose()
        End If
        Me.reportDocument = Nothing
    End Sub
    ''' <summary>
    ''' Runs once when ShowDialog opens the form and prepares everything btnShow_Click needs before
    ''' calling it.
    ''' </summary>
    Private Sub GuestReportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            ' Clamps the requested date. For example, with ReferenceDate on the 10th and
            ' selectedDate on the 12th, the picker shows the 10th; a selectedDate on the 8th is
            ' kept.
            If Me.selectedDate.Date > AppState.ReferenceDate.Date Then
                Me.dtpDate.Value = AppState.ReferenceDate.Date
            Else
                Me.dtpDate.Value = selectedDate.Date
            End If

            ' Both objects are created here, once per form. Each later click of Show reloads the
            ' layout into this same document and reuses this controller.
            Me.reportDocument = New ReportDocument
            Me.controller = New ReportController
            ' Seeds the checkbox from AppState.IsInitialized; btnShow_Click copies it back before
            ' FillDataToReport reads it.
            chkGuestDateIn.Checked = AppState.IsInitialized
            Me.btnShow_Click(sender, e)
        Catch exp As Exception
            AppState.HandleError(formName & ".New", exp.Message, "")
        End Try
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            ' The layout path is AppState.LicenseKey followed by "\bdmud.rpt". Reloading on each
            ' click resets the text objects before they are filled again.
            Dim reportPath As String = AppState.LicenseKey & "\bdmud.rpt"
            Me.reportDocument.Load(reportPath)
            ' Must come before FillDataToReport, which reads AppState.IsInitialized to choose the
            ' literal used in one query branch.
            AppState.IsInitialized = chkGuestDateIn.Checked
            ' A fresh dataset on each run keeps rows from an earlier run out of the report.
            Me.reportData = New ReportDataSet11
            Me.controller.FindTextObject("lblHotelName", Me.reportDocument).Text = AppState.HotelName
            Me.controller.FindTextObject("lblCompanyPhone", Me.reportDocument).Text = AppState.CurrentUser
            Me.controller.FindTextObject("lblCompanyInfo", Me.reportDocument).Text = AppState.ContactInfo
            Me.controller.FindTextObject("lblCompanyFax", Me.reportDocument).Text = AppState.CurrentModule
            Me.controller.FindTextObject("lblTitle", Me.reportDocument).Text = AppState.AppName & " (AUDITING COCKPIT)"
            Me.controller.FindTextObject("lblBookingOffice", Me.reportDocument).Text = AppState.MessageTokenOne
            Me.controller.FindTextObject("lblCurrency", Me.reportDocument).Text = AppState.ImportFileName
            Me.controller.FindTextObject("lblSelectedPeriod", Me.reportDocument).Text = AppState.DisabledMessage
            Me.controller.FindTextObject("lblGrpGuestIn", Me.reportDocument).Text = "Guest HouseKeeping Status"
            Me.controller.SetReportFooter(Me.reportDocument, "bdmud")
            ' Order matters: StyleReport and FillDataToReport both write into the loaded document,
            ' and SetDataSource comes after the fill so the finished rows are bound.
            Me.StyleReport()
            Me.FillDataToReport()
            Me.controller.SetReportDates(Me.reportDocument, "bdmud", "bdmud")
            Me.controller.FindTextObject("lblDateForBooking1", Me.reportDocument).Text = Me.dtpDate.Value
            Me.reportDocument.SetDataSource(Me.reportData)
            ' Creates the AppState.ServerHost directory when it is missing, then exports. The form
            ' closes here only when no print follows; otherwise the print step closes it.
            If Me.exportReport = True Then
                If IO.Directory.Exists(AppState.ServerHost) = False Then IO.Directory.CreateDirectory(AppState.ServerHost)
                Me.controller.ExportReportToDisk(Me.reportDocument, "bdmud", "", "")
                If Not Me.printReport Then Me.Close()
            End If
            If Me.printReport Then
                ' Prints one collated copy; page arguments of 0 and 0 ask Crystal Reports for all
                ' pages.
                Me.reportDocument.PrintToPrinter(1, True, 0, 0)
                Me.Close()
            End If
            With Me.reportViewer
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
            End With
            ' Only when AppSettings.ShowParameters is on does the controller receive the report
            ' details and replace the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With Me.controller
                    .ReportName = "BdmudlogTable"
                    .ReportDate = DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True)
                    .ReportKind = 1
                    .ReportDocument = Me.reportDocument
                    .ReplaceToolbarButtons(Me.reportViewer)
                End With
            End If
            ' The viewer is added to the form and bound last, after the data source is set.
            Me.Controls.Add(Me.reportViewer)
            Me.reportViewer.ReportSource = Me.reportDocument

        Catch exp As System.ComponentModel.Win32Exception
            ' Native error code 1223 closes the form without reporting anything; any other Win32
            ' error goes to HandleError.
            If exp.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(formName & ".btnShow_Click", exp.Message, "")
            End If
        Catch exp As Exception
            AppState.HandleError(formName & ".btnShow_Click", exp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Must run after the layout is loaded. It gives fields Ectxt03 to Ectxt13 the primary font and
    ''' Ectxt16 to Ectxt21 the secondary font. A single Try covers all of them, so the first failed
    ''' lookup skips the rest.
    ''' </summary>
    Private Sub StyleReport()
        Try
            Me.controller.FindFieldObject("Ectxt03", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt04", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt05", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt06", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt07", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt08", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt09", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt10", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt11", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt12", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt13", Me.reportDocument).ApplyFont(AppState.PrimaryFont)
            Me.controller.FindFieldObject("Ectxt16", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
            Me.controller.FindFieldObject("Ectxt17", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
            Me.controller.FindFieldObject("Ectxt18", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
            Me.controller.FindFieldObject("Ectxt19", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
            Me.controller.FindFieldObject("Ectxt20", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
            Me.controller.FindFieldObject("Ectxt21", Me.reportDocument).ApplyFont(AppState.SecondaryFont)
        Catch exp As Exception
            AppState.HandleError(formName & ".StyleReport", exp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the given SQL and nets a total over rows whose arrival date, formatted by FormatDate,
    ''' equals the picked date. It adds bZjjjTableField11 when IOPBirthDateStatus is False and
    ''' subtracts bZjjjTableField13 when it is True. For example, matching rows of (False, 10) and
    ''' (True, 4) give 6.
    ''' </summary>
    Private Function TCheck(ByVal sql As String) As Double
        Dim checkTable As DataTable

        Dim rowIndex As Integer
        Try
            Dim total As Double = 0
            checkTable = New DataTable
            ' Stores the adapter in the shared AppState.SqlAdapter, replacing whatever that field
            ' held before.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            AppState.SqlAdapter.Fill(checkTable)
            With checkTable
                For rowIndex = 0 To (.Rows.Count - 1)
                    If .Rows(rowIndex).Item("IOPBirthDateStatus") = False And DateFormatting.FormatDate(CStr(.Rows(rowIndex).Item("IOPRealArrivalDate")), False, True, True) = DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True) Then total += .Rows(rowIndex).Item("bZjjjTableField11")
                    If .Rows(rowIndex).Item("IOPBirthDateStatus") = True And DateFormatting.FormatDate(CStr(.Rows(rowIndex).Item("IOPRealArrivalDate")), False, True, True) = DateFormatting.FormatDate(CStr(Me.dtpDate.Value), False, True, True) Then total -= .Rows(rowIndex).Item("bZjjjTableField13")
                Next
            End With
            Return total
        Catch exp As Exception
            ' After an error is handled, the function ends without a Return, so it yields 0, the
            ' default Double.
            AppState.HandleError(formName & ".TCheck", exp.Message, "")
        End Try
    End Function
End Class
