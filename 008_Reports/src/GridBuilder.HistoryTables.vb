' Rebuilds the shared _historyTable after one grid cell is edited, in two variants that differ in
' column count and in which grid cells they read. Each method creates a fresh DataTable, copies
' the history rows before rowIndex unchanged, builds one replacement row for rowIndex from that
' history row and the edited grid cell according to mode (2, 7 or 9), then copies the rows after
' rowIndex unchanged. The new table is copied into _historyTable and the grid is refilled through
' FillRows, with BuildDetailedTable also calling CalculateOccupancyTax in between. History row n
' and grid row n are read together as one entry, so rowIndex must exist in both.
Imports ComponentFactory.Krypton.Toolkit
Imports Resources2

Partial Public Class GridBuilder

    ''' <summary>
    ''' Produces a 12-column history table in which only row rowIndex is recomputed; mode selects
    ''' the recalculation (2, 7 or 9), caseMode = 0 keeps certain history values where any other
    ''' value writes 0, and useOverride with overrideValue replaces the edited cell's value in one
    ''' mode-2 field.
    ''' </summary>
    Public Sub BuildDiscountedTable(ByVal grid As KryptonDataGridView, ByVal rowIndex As Integer, _
                    ByVal columnIndex As Integer, ByVal mode As Integer, _
                    ByVal caseMode As Integer, _
                    ByVal unusedMode As Integer, ByVal useOverride As Boolean, _
                    ByVal overrideValue As Double)
        ' Columns are added by name only, so each is String-typed; every value assigned below is
        ' stored as text, and the later arithmetic converts it back through Val, CDbl or
        ' late-bound operators.
        Dim FDTRADJUSTMENTF As New DataTable
        Dim i As Integer
        Dim NewRowAdj As DataRow, NewRowFDT As DataRow

        ' Any failure in the whole rebuild, such as a rowIndex past the last history or grid row
        ' or a non-numeric cell passed to CDbl, lands in the single handler at the end.
        Try
            With FDTRADJUSTMENTF.Columns
                .Add(StringTable.GetString2(46968))   '0
                .Add(StringTable.GetString2(46972))   '1
                .Add(StringTable.GetString2(46976))   '2
                .Add(StringTable.GetString2(46980))   '3
                .Add(StringTable.GetString2(46984))   '4
                .Add(StringTable.GetString2(46988))   '5
                .Add(StringTable.GetString2(46992))   '6
                .Add(StringTable.GetString2(46996))   '7
                .Add(StringTable.GetString2(47000))   '8
                .Add(StringTable.GetString2(47004))   '9
                .Add(StringTable.GetString2(47008))   '10
                .Add(StringTable.GetString2(47012))   '11
            End With

            ' A VB For counter finishes one past its end, so after this loop i equals rowIndex,
            ' and the replacement row below reads history row i on that basis; with rowIndex 0 the
            ' loop is skipped and i stays 0.
            For i = 0 To rowIndex - 1
                NewRowAdj = FDTRADJUSTMENTF.NewRow()
                ' Every row written into the new table gets 1 in this column, whether it is copied
                ' or recomputed.
                NewRowAdj.Item(StringTable.GetString2(47016)) = 1
                NewRowAdj.Item(StringTable.GetString2(47020)) = _historyTable.Rows(i).Item(StringTable.GetString2(47024))
                NewRowAdj.Item(StringTable.GetString2(47028)) = _historyTable.Rows(i).Item(StringTable.GetString2(47032))
                NewRowAdj.Item(StringTable.GetString2(47036)) = _historyTable.Rows(i).Item(StringTable.GetString2(47040))
                NewRowAdj.Item(StringTable.GetString2(47044)) = _historyTable.Rows(i).Item(StringTable.GetString2(47048))
                NewRowAdj.Item(StringTable.GetString2(47052)) = _historyTable.Rows(i).Item(StringTable.GetString2(47056))
                NewRowAdj.Item(StringTable.GetString2(47060)) = _historyTable.Rows(i).Item(StringTable.GetString2(47064))
                NewRowAdj.Item(StringTable.GetString2(47068)) = _historyTable.Rows(i).Item(StringTable.GetString2(47072))
                NewRowAdj.Item(StringTable.GetString2(47076)) = _historyTable.Rows(i).Item(StringTable.GetString2(47080))
                NewRowAdj.Item(StringTable.GetString2(47084)) = _historyTable.Rows(i).Item(StringTable.GetString2(47088))
                ' When caseMode is not 0 this column is written as 0. IIf evaluates both
                ' arguments, so the history cell is read in either case.
                NewRowAdj.Item(StringTable.GetString2(47092)) = IIf(caseMode = 0, _historyTable.Rows(i).Item(StringTable.GetString2(47096)), 0)
                NewRowAdj.Item(StringTable.GetString2(47100)) = _historyTable.Rows(i).Item(StringTable.GetString2(47104))
                FDTRADJUSTMENTF.Rows.Add(NewRowAdj)
            Next

            ' Replacement row for the edited position, built from history row i (which equals
            ' rowIndex) plus values taken from the grid.
            NewRowAdj = FDTRADJUSTMENTF.NewRow()
            NewRowAdj.Item(StringTable.GetString2(47108)) = 1
            NewRowAdj.Item(StringTable.GetString2(47112)) = _historyTable.Rows(i).Item(StringTable.GetString2(47116))
            NewRowAdj.Item(StringTable.GetString2(47120)) = _historyTable.Rows(i).Item(StringTable.GetString2(47124))
            NewRowAdj.Item(StringTable.GetString2(47128)) = _historyTable.Rows(i).Item(StringTable.GetString2(47132))
            NewRowAdj.Item(StringTable.GetString2(47136)) = IIf(caseMode = 0, _historyTable.Rows(i).Item(StringTable.GetString2(47140)), 0)
            ' This column is only filled when the history cell equals 0; otherwise it stays DBNull
            ' in the new row.
            If _historyTable.Rows(i).Item(StringTable.GetString2(47144)) = 0 Then
                ' The lookup key is the history date cell passed through
                ' DateFormatting.FormatDate. Because IIf evaluates both arguments, _codeLookup is
                ' consulted even when caseMode is not 0 and the stored result is 0.
                NewRowAdj.Item(StringTable.GetString2(47148)) = IIf(caseMode = 0, _codeLookup.Item(DateFormatting.FormatDate(CStr(_historyTable.Rows(i).Item(StringTable.GetString2(47152))), False, True, True)), 0)
            End If
            NewRowAdj.Item(StringTable.GetString2(47156)) = _historyTable.Rows(i).Item(StringTable.GetString2(47160))
            If mode = 2 Then
                ' useOverride = True stores overrideValue. Otherwise the grid cell is stored
                ' through Val, which reads its leading number and gives 0 for text that does not
                ' start with one.
                If useOverride = True Then
                    NewRowAdj.Item(StringTable.GetString2(47164)) = overrideValue
                Else
                    NewRowAdj.Item(StringTable.GetString2(47168)) = Val(grid.Rows(rowIndex).Cells(columnIndex).Value)
                End If
                ' The edited cell times a column of the new row, divided by 100. For example, a
                ' cell of 200 and a column value of 18 give 200 * 18 / 100 = 36. CDbl throws on
                ' non-numeric text, where Val would not.
                NewRowAdj.Item(StringTable.GetString2(47172)) = Val(CDbl(grid.Rows(rowIndex).Cells(columnIndex).Value) * CDbl(NewRowAdj.Item(StringTable.GetString2(47176)))) / 100
                NewRowAdj.Item(StringTable.GetString2(47180)) = _historyTable.Rows(i).Item(StringTable.GetString2(47184))
                NewRowAdj.Item(StringTable.GetString2(47188)) = _historyTable.Rows(i).Item(StringTable.GetString2(47192))

                ' The three-column sum is only taken when the edited cell is positive; a zero or
                ' negative cell forces this column to 0.
                If Val(grid.Rows(rowIndex).Cells(columnIndex).Value) > 0 Then
                    NewRowAdj.Item(StringTable.GetString2(47196)) = CDbl(NewRowAdj.Item(StringTable.GetString2(47200))) + CDbl(NewRowAdj.Item(StringTable.GetString2(47204))) + CDbl(NewRowAdj.Item(StringTable.GetString2(47208)))
                Else
                    NewRowAdj.Item(StringTable.GetString2(47212)) = 0
                End If
                ' The edited cell's value plus the numeric value of a column of the new row; the
                ' late-bound + converts a numeric text cell to a number before adding.
                NewRowAdj.Item(StringTable.GetString2(47216)) = grid.Rows(rowIndex).Cells(columnIndex).Value + Val(NewRowAdj.Item(StringTable.GetString2(47220)))
            End If

            If mode = 7 Then
                ' Mode 7 works backwards from the edited cell. A zero or negative cell writes 0 to
                ' the three derived columns instead.
                If Val(CDbl(grid.Rows(rowIndex).Cells(columnIndex).Value)) > 0 Then
                    ' Subtracts two history values from the edited cell. For example, 130 - 10 - 5
                    ' = 115.
                    NewRowAdj.Item(StringTable.GetString2(47224)) = grid.Rows(rowIndex).Cells(columnIndex).Value - Val(_historyTable.Rows(i).Item(StringTable.GetString2(47228))) - Val(_historyTable.Rows(i).Item(StringTable.GetString2(47232)))
                    ' Divides out a percentage: X * 100 / (100 + Y). With X = 115 and Y = 15 this
                    ' gives 11500 / 115 = 100. If Y were -100 the divisor would be zero.
                    NewRowAdj.Item(StringTable.GetString2(47236)) = CDbl(NewRowAdj.Item(StringTable.GetString2(47240))) * 100 / (100 + CDbl(NewRowAdj.Item(StringTable.GetString2(47244))))
                    ' Both operands are stored as text, so the late-bound subtraction converts
                    ' them to numbers first, e.g. "115" - "100" = 15.
                    NewRowAdj.Item(StringTable.GetString2(47248)) = NewRowAdj.Item(StringTable.GetString2(47252)) - NewRowAdj.Item(StringTable.GetString2(47256))
                    NewRowAdj.Item(StringTable.GetString2(47260)) = _historyTable.Rows(i).Item(StringTable.GetString2(47264))
                    NewRowAdj.Item(StringTable.GetString2(47268)) = _historyTable.Rows(i).Item(StringTable.GetString2(47272))
                    ' Adds two history values to a column already set on this row; the stored text
                    ' on the left is converted to a number because the right side is numeric.
                    NewRowAdj.Item(StringTable.GetString2(47276)) = NewRowAdj.Item(StringTable.GetString2(47280)) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47284))) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47288)))
                    NewRowAdj.Item(StringTable.GetString2(47292)) = NewRowAdj.Item(StringTable.GetString2(47296)) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47300))) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47304)))
                Else
                    NewRowAdj.Item(StringTable.GetString2(47308)) = 0
                    NewRowAdj.Item(StringTable.GetString2(47312)) = 0
                    NewRowAdj.Item(StringTable.GetString2(47316)) = 0
                End If
            End If

            ' Mode 9 copies grid cells 2, 6 and 7 by fixed position, whatever columnIndex is; only
            ' the last assignment depends on the edited column.
            If mode = 9 Then
                NewRowAdj.Item(StringTable.GetString2(47320)) = grid.Rows(rowIndex).Cells(2).Value
                NewRowAdj.Item(StringTable.GetString2(47324)) = grid.Rows(rowIndex).Cells(6).Value
                NewRowAdj.Item(StringTable.GetString2(47328)) = grid.Rows(rowIndex).Cells(7).Value
                NewRowAdj.Item(StringTable.GetString2(47332)) = _historyTable.Rows(i).Item(StringTable.GetString2(47336))
                NewRowAdj.Item(StringTable.GetString2(47340)) = _historyTable.Rows(i).Item(StringTable.GetString2(47344))
                NewRowAdj.Item(StringTable.GetString2(47348)) = _historyTable.Rows(i).Item(StringTable.GetString2(47352))
                NewRowAdj.Item(StringTable.GetString2(47356)) = grid.Rows(rowIndex).Cells(columnIndex).Value
            End If

            ' The row is added even when mode is none of 2, 7 or 9. It then carries only the
            ' fields set before the mode checks.
            FDTRADJUSTMENTF.Rows.Add(NewRowAdj)

            ' Rows after the edited one are copied field by field without change; when rowIndex is
            ' the last history row, this loop does not run.
            For i = rowIndex + 1 To _historyTable.Rows.Count - 1
                NewRowFDT = FDTRADJUSTMENTF.NewRow()
                NewRowFDT.Item(StringTable.GetString2(47360)) = 1
                NewRowFDT.Item(StringTable.GetString2(47364)) = _historyTable.Rows(i).Item(StringTable.GetString2(47368))
                NewRowFDT.Item(StringTable.GetString2(47372)) = _historyTable.Rows(i).Item(StringTable.GetString2(47376))
                NewRowFDT.Item(StringTable.GetString2(47380)) = _historyTable.Rows(i).Item(StringTable.GetString2(47384))
                NewRowFDT.Item(StringTable.GetString2(47388)) = _historyTable.Rows(i).Item(StringTable.GetString2(47392))
                NewRowFDT.Item(StringTable.GetString2(47396)) = _historyTable.Rows(i).Item(StringTable.GetString2(47400))
                NewRowFDT.Item(StringTable.GetString2(47404)) = _historyTable.Rows(i).Item(StringTable.GetString2(47408))
                NewRowFDT.Item(StringTable.GetString2(47412)) = _historyTable.Rows(i).Item(StringTable.GetString2(47416))
                NewRowFDT.Item(StringTable.GetString2(47420)) = _historyTable.Rows(i).Item(StringTable.GetString2(47424))
                NewRowFDT.Item(StringTable.GetString2(47428)) = _historyTable.Rows(i).Item(StringTable.GetString2(47432))
                NewRowFDT.Item(StringTable.GetString2(47436)) = _historyTable.Rows(i).Item(StringTable.GetString2(47440))
                NewRowFDT.Item(StringTable.GetString2(47444)) = _historyTable.Rows(i).Item(StringTable.GetString2(47448))
                FDTRADJUSTMENTF.Rows.Add(NewRowFDT)
            Next

            ' _historyTable is only replaced here, after the whole new table has been built, so a
            ' failure in any earlier step leaves it as it was. Copy yields a table with the same
            ' columns and rows that does not share rows with FDTRADJUSTMENTF.
            _historyTable = Nothing
            _historyTable = New DataTable()
            _historyTable = FDTRADJUSTMENTF.Copy
            ' Redraws the grid from the replaced table. True here differs from the False passed by
            ' BuildDetailedTable.
            FillRows(grid, True)

        Catch ex As Exception
            ' The error is reported with the class prefix, a fixed suffix and the exception
            ' message, and it is not rethrown. Because of that, a failed rebuild also skips
            ' FillRows.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(47452), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same rebuild as BuildDiscountedTable, but over 16 columns. It also copies grid cell 9 in
    ''' modes 2 and 7, reads grid cells 2 to 5 and 7 in mode 9, and stores two mode-7 results as
    ''' formatted text.
    ''' </summary>
    Public Sub BuildDetailedTable(ByVal grid As KryptonDataGridView, ByVal rowIndex As Integer, _
                    ByVal columnIndex As Integer, ByVal mode As Integer, _
                    ByVal caseMode As Integer, _
                    ByVal unusedMode As Integer, ByVal useOverride As Boolean, _
                    ByVal overrideValue As Double)
        Dim FDTRADJUSTMENTF As New DataTable
        Dim i As Integer
        ' Format string used only for the mode-7 division result further down.
        Dim Decimal1 As String = StringTable.GetString2(47456)
        Dim NewRowAdj As DataRow, NewRowFDT As DataRow

        Try
            With FDTRADJUSTMENTF.Columns
                .Add(StringTable.GetString2(47460))   '0
                .Add(StringTable.GetString2(47464))   '1
                .Add(StringTable.GetString2(47468))   '2
                .Add(StringTable.GetString2(47472))   '3
                .Add(StringTable.GetString2(47476))   '4
                .Add(StringTable.GetString2(47480))   '5
                .Add(StringTable.GetString2(47484))   '6
                .Add(StringTable.GetString2(47488))   '7
                .Add(StringTable.GetString2(47492))   '8
                .Add(StringTable.GetString2(47496))   '9
                .Add(StringTable.GetString2(47500))   '10
                .Add(StringTable.GetString2(47504))   '11
                .Add(StringTable.GetString2(47508))   '12
                .Add(StringTable.GetString2(47512))   '13
                .Add(StringTable.GetString2(47516))   '14
                .Add(StringTable.GetString2(47520))   '15
            End With

            For i = 0 To rowIndex - 1
                NewRowAdj = FDTRADJUSTMENTF.NewRow()
                NewRowAdj.Item(StringTable.GetString2(47524)) = 1
                NewRowAdj.Item(StringTable.GetString2(47528)) = _historyTable.Rows(i).Item(StringTable.GetString2(47532))
                NewRowAdj.Item(StringTable.GetString2(47536)) = _historyTable.Rows(i).Item(StringTable.GetString2(47540))
                NewRowAdj.Item(StringTable.GetString2(47544)) = _historyTable.Rows(i).Item(StringTable.GetString2(47548))
                NewRowAdj.Item(StringTable.GetString2(47552)) = _historyTable.Rows(i).Item(StringTable.GetString2(47556))
                NewRowAdj.Item(StringTable.GetString2(47560)) = _historyTable.Rows(i).Item(StringTable.GetString2(47564))
                NewRowAdj.Item(StringTable.GetString2(47568)) = _historyTable.Rows(i).Item(StringTable.GetString2(47572))
                NewRowAdj.Item(StringTable.GetString2(47576)) = _historyTable.Rows(i).Item(StringTable.GetString2(47580))
                NewRowAdj.Item(StringTable.GetString2(47584)) = _historyTable.Rows(i).Item(StringTable.GetString2(47588))
                NewRowAdj.Item(StringTable.GetString2(47592)) = _historyTable.Rows(i).Item(StringTable.GetString2(47596))
                NewRowAdj.Item(StringTable.GetString2(47600)) = _historyTable.Rows(i).Item(StringTable.GetString2(47604))
                NewRowAdj.Item(StringTable.GetString2(47608)) = _historyTable.Rows(i).Item(StringTable.GetString2(47612))
                ' With caseMode not 0 this column becomes 0, and the history cell is still read
                ' because IIf evaluates both arguments.
                NewRowAdj.Item(StringTable.GetString2(47616)) = IIf(caseMode = 0, _historyTable.Rows(i).Item(StringTable.GetString2(47620)), 0)
                NewRowAdj.Item(StringTable.GetString2(47624)) = _historyTable.Rows(i).Item(StringTable.GetString2(47628))
                NewRowAdj.Item(StringTable.GetString2(47632)) = _historyTable.Rows(i).Item(StringTable.GetString2(47636))
                NewRowAdj.Item(StringTable.GetString2(47640)) = _historyTable.Rows(i).Item(StringTable.GetString2(47644))
                FDTRADJUSTMENTF.Rows.Add(NewRowAdj)
            Next

            ' i equals rowIndex here, as the previous loop left it. Unlike BuildDiscountedTable,
            ' the date-keyed lookup is not used for this row.
            NewRowAdj = FDTRADJUSTMENTF.NewRow()
            NewRowAdj.Item(StringTable.GetString2(47648)) = 1
            NewRowAdj.Item(StringTable.GetString2(47652)) = _historyTable.Rows(i).Item(StringTable.GetString2(47656))
            NewRowAdj.Item(StringTable.GetString2(47660)) = _historyTable.Rows(i).Item(StringTable.GetString2(47664))
            NewRowAdj.Item(StringTable.GetString2(47668)) = _historyTable.Rows(i).Item(StringTable.GetString2(47672))
            NewRowAdj.Item(StringTable.GetString2(47676)) = _historyTable.Rows(i).Item(StringTable.GetString2(47680))
            NewRowAdj.Item(StringTable.GetString2(47684)) = _historyTable.Rows(i).Item(StringTable.GetString2(47688))
            NewRowAdj.Item(StringTable.GetString2(47692)) = IIf(caseMode = 0, _historyTable.Rows(i).Item(StringTable.GetString2(47696)), 0)
            NewRowAdj.Item(StringTable.GetString2(47700)) = _historyTable.Rows(i).Item(StringTable.GetString2(47704))

            If mode = 2 Then
                If useOverride = True Then
                    NewRowAdj.Item(StringTable.GetString2(47708)) = overrideValue
                Else
                    ' The cell value is stored as it stands rather than through Val, so
                    ' non-numeric text is kept as-is instead of becoming 0.
                    NewRowAdj.Item(StringTable.GetString2(47712)) = grid.Rows(rowIndex).Cells(columnIndex).Value
                End If
                ' As in the other variant, a cell of 200 and a column value of 18 give 36.
                NewRowAdj.Item(StringTable.GetString2(47716)) = Val(CDbl(grid.Rows(rowIndex).Cells(columnIndex).Value) * CDbl(NewRowAdj.Item(StringTable.GetString2(47720)))) / 100
                NewRowAdj.Item(StringTable.GetString2(47724)) = _historyTable.Rows(i).Item(StringTable.GetString2(47728))
                NewRowAdj.Item(StringTable.GetString2(47732)) = _historyTable.Rows(i).Item(StringTable.GetString2(47736))
                If Val(grid.Rows(rowIndex).Cells(columnIndex).Value) > 0 Then
                    NewRowAdj.Item(StringTable.GetString2(47740)) = CDbl(NewRowAdj.Item(StringTable.GetString2(47744))) + CDbl(NewRowAdj.Item(StringTable.GetString2(47748))) + CDbl(NewRowAdj.Item(StringTable.GetString2(47752)))
                Else
                    NewRowAdj.Item(StringTable.GetString2(47756)) = 0
                End If

                NewRowAdj.Item(StringTable.GetString2(47760)) = grid.Rows(rowIndex).Cells(columnIndex).Value + Val(NewRowAdj.Item(StringTable.GetString2(47764)))
                ' Grid cell 9 is copied by fixed position in mode 2, and again in mode 7 below.
                NewRowAdj.Item(StringTable.GetString2(47768)) = grid.Rows(rowIndex).Cells(9).Value
            End If

            If mode = 7 Then
                If Val(CDbl(grid.Rows(rowIndex).Cells(columnIndex).Value)) > 0 Then
                    NewRowAdj.Item(StringTable.GetString2(47772)) = grid.Rows(rowIndex).Cells(columnIndex).Value - Val(_historyTable.Rows(i).Item(StringTable.GetString2(47776))) - Val(_historyTable.Rows(i).Item(StringTable.GetString2(47780)))
                    ' Same X * 100 / (100 + Y) as the other variant (115 and 15 give 100), but the
                    ' result is stored as text shaped by Decimal1, so any rounding comes from that
                    ' format.
                    NewRowAdj.Item(StringTable.GetString2(47784)) = Format(CDbl(NewRowAdj.Item(StringTable.GetString2(47788))) * 100 / (100 + CDbl(NewRowAdj.Item(StringTable.GetString2(47792)))), Decimal1)
                    ' The subtraction happens inside Val's argument on the two stored texts. The
                    ' difference is then formatted with AppState.AmountFormat before being stored.
                    NewRowAdj.Item(StringTable.GetString2(47796)) = Format(Val(NewRowAdj.Item(StringTable.GetString2(47800)) - NewRowAdj.Item(StringTable.GetString2(47804))), AppState.AmountFormat)
                    ' Adds two history values to the stored text, which is converted to a number
                    ' by the late-bound + because the right side is numeric.
                    NewRowAdj.Item(StringTable.GetString2(47808)) = NewRowAdj.Item(StringTable.GetString2(47812)) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47816))) + Val(_historyTable.Rows(i).Item(StringTable.GetString2(47820)))

                Else
                    NewRowAdj.Item(StringTable.GetString2(47824)) = 0
                    NewRowAdj.Item(StringTable.GetString2(47828)) = 0
                    NewRowAdj.Item(StringTable.GetString2(47832)) = 0
                End If
                ' Copied whether or not the edited cell was positive.
                NewRowAdj.Item(StringTable.GetString2(47836)) = grid.Rows(rowIndex).Cells(9).Value
            End If

            If mode = 9 Then
                ' Grid cells 2 to 5 and 7 are read by fixed position; only the last assignment in
                ' this block uses columnIndex.
                NewRowAdj.Item(StringTable.GetString2(47840)) = grid.Rows(rowIndex).Cells(2).Value
                NewRowAdj.Item(StringTable.GetString2(47844)) = grid.Rows(rowIndex).Cells(3).Value
                NewRowAdj.Item(StringTable.GetString2(47848)) = grid.Rows(rowIndex).Cells(4).Value
                NewRowAdj.Item(StringTable.GetString2(47852)) = grid.Rows(rowIndex).Cells(5).Value
                ' Sum of three stored texts. Val makes the first operand numeric, so each +
                ' converts the next text to a number, e.g. Val("10") + "4" + "6" = 20.
                NewRowAdj.Item(StringTable.GetString2(47856)) = Val(NewRowAdj.Item(StringTable.GetString2(47860))) + NewRowAdj.Item(StringTable.GetString2(47864)) + NewRowAdj.Item(StringTable.GetString2(47868))
                NewRowAdj.Item(StringTable.GetString2(47872)) = grid.Rows(rowIndex).Cells(7).Value
                NewRowAdj.Item(StringTable.GetString2(47876)) = grid.Rows(rowIndex).Cells(columnIndex).Value
            End If

            ' Added even when mode matched none of the three branches.
            FDTRADJUSTMENTF.Rows.Add(NewRowAdj)

            ' Copies the rows after the edited one unchanged; the loop is empty when rowIndex is
            ' the last row.
            For i = rowIndex + 1 To _historyTable.Rows.Count - 1
                NewRowFDT = FDTRADJUSTMENTF.NewRow()
                NewRowFDT.Item(StringTable.GetString2(47880)) = 1
                NewRowFDT.Item(StringTable.GetString2(47884)) = _historyTable.Rows(i).Item(StringTable.GetString2(47888))
                NewRowFDT.Item(StringTable.GetString2(47892)) = _historyTable.Rows(i).Item(StringTable.GetString2(47896))
                NewRowFDT.Item(StringTable.GetString2(47900)) = _historyTable.Rows(i).Item(StringTable.GetString2(47904))
                NewRowFDT.Item(StringTable.GetString2(47908)) = _historyTable.Rows(i).Item(StringTable.GetString2(47912))
                NewRowFDT.Item(StringTable.GetString2(47916)) = _historyTable.Rows(i).Item(StringTable.GetString2(47920))
                NewRowFDT.Item(StringTable.GetString2(47924)) = _historyTable.Rows(i).Item(StringTable.GetString2(47928))
                NewRowFDT.Item(StringTable.GetString2(47932)) = _historyTable.Rows(i).Item(StringTable.GetString2(47936))
                NewRowFDT.Item(StringTable.GetString2(47940)) = _historyTable.Rows(i).Item(StringTable.GetString2(47944))
                NewRowFDT.Item(StringTable.GetString2(47948)) = _historyTable.Rows(i).Item(StringTable.GetString2(47952))
                NewRowFDT.Item(StringTable.GetString2(47956)) = _historyTable.Rows(i).Item(StringTable.GetString2(47960))
                NewRowFDT.Item(StringTable.GetString2(47964)) = _historyTable.Rows(i).Item(StringTable.GetString2(47968))
                NewRowFDT.Item(StringTable.GetString2(47972)) = _historyTable.Rows(i).Item(StringTable.GetString2(47976))
                NewRowFDT.Item(StringTable.GetString2(47980)) = _historyTable.Rows(i).Item(StringTable.GetString2(47984))
                FDTRADJUSTMENTF.Rows.Add(NewRowFDT)
            Next

            ' As in the other variant, _historyTable is only replaced once the whole new table is
            ' built, so an earlier failure leaves the previous table in place.
            _historyTable = Nothing
            _historyTable = New DataTable()
            _historyTable = FDTRADJUSTMENTF.Copy
            ' Runs against the replaced _historyTable, before the grid is refilled from it.
            CalculateOccupancyTax()
            FillRows(grid, False)

        Catch ex As Exception
            ' Reports the error without rethrowing, so neither CalculateOccupancyTax nor FillRows
            ' runs after a failure at an earlier step.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(47988), ex.Message, "")
        End Try

    End Sub
End Class
