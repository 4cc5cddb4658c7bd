' Rebuilds the shared ResultTable after one grid cell is edited. The row at position cIndex is
' replaced with one recomputed from the edited value, and the other rows are copied around it.
' Both methods follow the same path: build a new DataTable, copy the rows before cIndex, build the
' replacement from ResultTable row cIndex plus grid cells chosen by calType, copy the rows after
' it, then swap the result into ResultTable and refresh dgv. The Extended variant carries more
' columns and maps one value through LookupValueText with calTAX. It handles calType codes 2, 6, 7
' and 9 rather than 2, 4 and 6, and also calls SetViewMode and CalculateRoomRates. Both need
' ResultTable rows and dgv rows to line up by index.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class BillingCalculator

    ''' <summary>
    ''' cIndex is used as the row index into both ResultTable and dgv.Rows, and rIndex as the cell
    ''' index of the edited value. ResultTable needs at least cIndex + 1 rows, or the lookup of row
    ''' cIndex throws and ends in the Catch. calTAX is not read in this variant.
    ''' </summary>
    Public Sub ApplyRowUpdateBasic(ByVal dgv As KryptonDataGridView, ByVal cIndex As Integer, ByVal rIndex As Integer, ByVal calType As Integer, ByVal calDisc As Integer, ByVal calTAX As Integer)

        ' Built in full before ResultTable is touched. If any step up to the final swap throws,
        ' ResultTable keeps its old contents.
        Dim dt As New DataTable

        Try
            ' Columns.Add with only a name creates String columns. Every value stored in dt is
            ' therefore held as text, which is why later arithmetic reads columns back through
            ' CDbl or Val.
            With dt.Columns
                .Add(Resources2.StringTable.GetString2(33524))
                .Add(Resources2.StringTable.GetString2(33528))
                .Add(Resources2.StringTable.GetString2(33532))
                .Add(Resources2.StringTable.GetString2(33536))
                .Add(Resources2.StringTable.GetString2(33540))
                .Add(Resources2.StringTable.GetString2(33544))
                .Add(Resources2.StringTable.GetString2(33548))
                .Add(Resources2.StringTable.GetString2(33552))
                .Add(Resources2.StringTable.GetString2(33556))
                .Add(Resources2.StringTable.GetString2(33560))
                .Add(Resources2.StringTable.GetString2(33564))
            End With

            ' i is declared outside the loop because it is reused after the loop ends.
            Dim i As Integer
            Dim rw As DataRow
            ' Copies the rows before the edited one unchanged, apart from three columns set to the
            ' fixed values 1, -1 and an empty string. When cIndex is 0, this loop does not run.
            For i = 0 To cIndex - 1
                rw = dt.NewRow
                rw(Resources2.StringTable.GetString2(33568)) = 1
                rw(Resources2.StringTable.GetString2(33572)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33576))
                rw(Resources2.StringTable.GetString2(33580)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33584))
                rw(Resources2.StringTable.GetString2(33588)) = -1
                rw(Resources2.StringTable.GetString2(33592)) = ""
                rw(Resources2.StringTable.GetString2(33596)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33600))
                rw(Resources2.StringTable.GetString2(33604)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33608))
                rw(Resources2.StringTable.GetString2(33612)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33616))
                rw(Resources2.StringTable.GetString2(33620)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33624))
                ' IIf evaluates both arguments, so this column is read from ResultTable even when
                ' calDisc is not 0. It is then replaced by 0.
                rw(Resources2.StringTable.GetString2(33628)) = IIf(calDisc = 0, ResultTable.Rows(i)(Resources2.StringTable.GetString2(33632)), 0)
                rw(Resources2.StringTable.GetString2(33636)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33640))

                dt.Rows.Add(rw)
            Next

            '******** Tính giá gốc cho 1sp**********
            Dim row As DataRow = dt.NewRow
            row(Resources2.StringTable.GetString2(33644)) = 1
            ' After a VB For loop finishes, the counter is one past its upper bound. With cIndex =
            ' 3, the loop runs for i = 0, 1 and 2 and leaves i = 3, so the replacement row is read
            ' from ResultTable row cIndex. With cIndex = 0 the loop body never runs and i is 0.
            row(Resources2.StringTable.GetString2(33648)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33652))

            row(Resources2.StringTable.GetString2(33656)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33660))
            row(Resources2.StringTable.GetString2(33664)) = -1
            row(Resources2.StringTable.GetString2(33668)) = ""

            row(Resources2.StringTable.GetString2(33672)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33676))
            row(Resources2.StringTable.GetString2(33680)) = IIf(calDisc = 0, ResultTable.Rows(i)(Resources2.StringTable.GetString2(33684)), 0)
            ' The stored value is compared late-bound with 0, so a non-numeric value here throws
            ' into the Catch.
            If ResultTable.Rows(i)(Resources2.StringTable.GetString2(33688)) = 0 Then
                ' If evaluates only the chosen branch, so the Entries lookup runs only when calDisc
                ' is 0, and a Collection throws on a missing key. The key must match the date
                ' format produced here exactly.
                row(Resources2.StringTable.GetString2(33692)) = If(calDisc = 0, Entries(DateFormatting.FormatDate(CStr(ResultTable.Rows(i)(Resources2.StringTable.GetString2(33696))), False, True, True)), 0)
            End If
            row(Resources2.StringTable.GetString2(33700)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33704))
            ' The calType blocks are separate If statements, but their codes differ, so at most
            ' one of them changes the row. Any other calType leaves only the copied values.
            If calType = 2 Then
                row(Resources2.StringTable.GetString2(33708)) = dgv.Rows(cIndex).Cells(rIndex).Value

                ' Val reads the leading number and gives 0 for text that does not start with one.
                ' For example, "abc" gives 0 and takes the Else branch instead of throwing.
                If Val(dgv.Rows(cIndex).Cells(rIndex).Value) > 0 Then
                    ' CDbl is stricter than the Val guard above: text such as "12abc" passes the
                    ' guard as 12 and then throws here. As a worked case, an edited 5 times a
                    ' stored 10 gives "50".
                    row(Resources2.StringTable.GetString2(33712)) = CDbl(dgv.Rows(cIndex).Cells(rIndex).Value) * CDbl(row(Resources2.StringTable.GetString2(33716)))
                    row(Resources2.StringTable.GetString2(33720)) = row(Resources2.StringTable.GetString2(33724)) / 100
                Else
                    row(Resources2.StringTable.GetString2(33728)) = 0
                End If

                ' The cell Value is an Object. When it holds text, VB's late-bound + with a Double
                ' operand converts it to a number rather than joining strings, so 5 plus Val("3")
                ' stores "8".
                row(Resources2.StringTable.GetString2(33732)) = dgv.Rows(cIndex).Cells(rIndex).Value + Val(row(Resources2.StringTable.GetString2(33736)))
            End If

            If calType = 4 Then
                ' CDbl runs before Val here, so a non-numeric cell throws into the Catch instead
                ' of counting as 0.
                If Val(CDbl(dgv.Rows(cIndex).Cells(rIndex).Value)) > 0 Then
                    row(Resources2.StringTable.GetString2(33740)) = dgv.Rows(cIndex).Cells(rIndex).Value
                    ' Removes a percentage from an amount that already includes it. With 110 and a
                    ' percentage column of 10, 110 * 100 / 110 gives 100.
                    row(Resources2.StringTable.GetString2(33744)) = CDbl(row(Resources2.StringTable.GetString2(33748))) * 100 / (100 + CDbl(row(Resources2.StringTable.GetString2(33752))))
                    ' Both operands are String columns, and the late-bound minus converts them to
                    ' numbers before subtracting.
                    row(Resources2.StringTable.GetString2(33756)) = row(Resources2.StringTable.GetString2(33760)) - row(Resources2.StringTable.GetString2(33764))
                Else
                    ' A zero or negative edited value resets all three derived columns to 0.
                    row(Resources2.StringTable.GetString2(33768)) = 0
                    row(Resources2.StringTable.GetString2(33772)) = 0
                    row(Resources2.StringTable.GetString2(33776)) = 0
                End If

            End If


            ' Copies cells 3, 7 and 8 of the edited dgv row by position, so this depends on the
            ' grid's column order.
            If calType = 6 Then

                row(Resources2.StringTable.GetString2(33780)) = dgv.Rows(cIndex).Cells(3).Value
                row(Resources2.StringTable.GetString2(33784)) = dgv.Rows(cIndex).Cells(7).Value
                row(Resources2.StringTable.GetString2(33788)) = dgv.Rows(cIndex).Cells(8).Value
                row(Resources2.StringTable.GetString2(33792)) = dgv.Rows(cIndex).Cells(rIndex).Value
            End If
            ' Added after the first loop and before the second, so the replacement row sits at
            ' index cIndex, the same position it had in ResultTable.
            dt.Rows.Add(row)
            Dim j As Integer
            Dim rwOther As DataRow
            ' Copies the rows after the edited one. When cIndex is the last row, the range is
            ' empty and nothing is added. dt ends with as many rows as ResultTable had.
            For j = cIndex + 1 To ResultTable.Rows.Count - 1
                rwOther = dt.NewRow


                rwOther(Resources2.StringTable.GetString2(33796)) = 1
                rwOther(Resources2.StringTable.GetString2(33800)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33804))
                rwOther(Resources2.StringTable.GetString2(33808)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33812))
                rwOther(Resources2.StringTable.GetString2(33816)) = -1
                rwOther(Resources2.StringTable.GetString2(33820)) = ""
                rwOther(Resources2.StringTable.GetString2(33824)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33828))
                rwOther(Resources2.StringTable.GetString2(33832)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33836))
                rwOther(Resources2.StringTable.GetString2(33840)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33844))
                rwOther(Resources2.StringTable.GetString2(33848)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33852))
                rwOther(Resources2.StringTable.GetString2(33856)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33860))
                rwOther(Resources2.StringTable.GetString2(33864)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(33868))

                dt.Rows.Add(rwOther)
            Next

            ' Only the last assignment matters: ResultTable ends as dt.Copy, a separate table with
            ' dt's schema and rows.
            ResultTable = Nothing
            ResultTable = New DataTable
            ResultTable = dt.Copy
            ' Runs only after the swap, so whatever it reads from ResultTable sees the rebuilt
            ' rows. An exception thrown from here leaves ResultTable already replaced.
            PopulateGrid(dgv, True)


        Catch ex As Exception
            ' Any exception in the rebuild is reported here, prefixed with Caption, and is not
            ' rethrown to the caller.
            AppState.HandleError(Caption & Resources2.StringTable.GetString2(33872), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same rebuild as ApplyRowUpdateBasic over a wider column set. calTAX is passed to
    ''' LookupValueText for each row and to SetViewMode at the end. cIndex again indexes rows and
    ''' rIndex cells.
    ''' </summary>
    Public Sub ApplyRowUpdateExtended(ByVal dgv As KryptonDataGridView, ByVal cIndex As Integer, ByVal rIndex As Integer, ByVal calType As Integer, ByVal calDisc As Integer, ByVal calTAX As Integer)


        Dim dt As New DataTable

        Try
            ' Columns created by name only are String columns, so stored numbers come back as
            ' text.
            With dt.Columns
                .Add(Resources2.StringTable.GetString2(33876))
                .Add(Resources2.StringTable.GetString2(33880))
                .Add(Resources2.StringTable.GetString2(33884))
                .Add(Resources2.StringTable.GetString2(33888))
                .Add(Resources2.StringTable.GetString2(33892))
                .Add(Resources2.StringTable.GetString2(33896))
                .Add(Resources2.StringTable.GetString2(33900))
                .Add(Resources2.StringTable.GetString2(33904))
                .Add(Resources2.StringTable.GetString2(33908))
                .Add(Resources2.StringTable.GetString2(33912))
                .Add(Resources2.StringTable.GetString2(33916))
                .Add(Resources2.StringTable.GetString2(33920))
                .Add(Resources2.StringTable.GetString2(33924))
                .Add(Resources2.StringTable.GetString2(33928))
                .Add(Resources2.StringTable.GetString2(33932))
                .Add(Resources2.StringTable.GetString2(33936))
                .Add(Resources2.StringTable.GetString2(33940))
                .Add(Resources2.StringTable.GetString2(33944))
                .Add(Resources2.StringTable.GetString2(33948))
                .Add(Resources2.StringTable.GetString2(33952))

            End With


            Dim i As Integer
            Dim rw As DataRow
            ' Copies the rows before cIndex, setting one column to 1 and mapping one stored value
            ' through LookupValueText.
            For i = 0 To cIndex - 1
                rw = dt.NewRow
                rw(Resources2.StringTable.GetString2(33956)) = 1
                rw(Resources2.StringTable.GetString2(33960)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33964))
                rw(Resources2.StringTable.GetString2(33968)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33972))
                rw(Resources2.StringTable.GetString2(33976)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33980))
                ' CInt throws on a non-numeric stored value, and that sends the whole update to
                ' the Catch. It also rounds fractional values to the nearest even integer, so 2.5
                ' becomes 2.
                rw(Resources2.StringTable.GetString2(33984)) = LookupValueText(CInt(ResultTable.Rows(i)(Resources2.StringTable.GetString2(33988))), calTAX)
                rw(Resources2.StringTable.GetString2(33992)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(33996))
                rw(Resources2.StringTable.GetString2(34000)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34004))


                rw(Resources2.StringTable.GetString2(34008)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34012))
                rw(Resources2.StringTable.GetString2(34016)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34020))
                rw(Resources2.StringTable.GetString2(34024)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34028))
                rw(Resources2.StringTable.GetString2(34032)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34036))
                rw(Resources2.StringTable.GetString2(34040)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34044))
                rw(Resources2.StringTable.GetString2(34048)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34052))


                rw(Resources2.StringTable.GetString2(34056)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34060))

                ' IIf evaluates both branches, so the ResultTable column is always read. The 0 is
                ' used when calDisc is not 0.
                rw(Resources2.StringTable.GetString2(34064)) = IIf(calDisc = 0, ResultTable.Rows(i)(Resources2.StringTable.GetString2(34068)), 0)
                rw(Resources2.StringTable.GetString2(34072)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34076))
                rw(Resources2.StringTable.GetString2(34080)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34084))
                rw(Resources2.StringTable.GetString2(34088)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34092))
                rw(Resources2.StringTable.GetString2(34096)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34100))
                rw(Resources2.StringTable.GetString2(34104)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34108))

                dt.Rows.Add(rw)

            Next


            '******** Tính giá gốc cho 1sp**********
            Dim row As DataRow = dt.NewRow
            row(Resources2.StringTable.GetString2(34112)) = 1
            ' As in the Basic variant, i equals cIndex after the loop, so this row is rebuilt from
            ' ResultTable row cIndex.
            row(Resources2.StringTable.GetString2(34116)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34120))

            row(Resources2.StringTable.GetString2(34124)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34128))

            row(Resources2.StringTable.GetString2(34132)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34136))
            ' The replacement row gets the same LookupValueText mapping as the other rows, keeping
            ' the column consistent across the table.
            row(Resources2.StringTable.GetString2(34140)) = LookupValueText(CInt(ResultTable.Rows(i)(Resources2.StringTable.GetString2(34144))), calTAX)

            row(Resources2.StringTable.GetString2(34148)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34152))
            row(Resources2.StringTable.GetString2(34156)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34160))

            row(Resources2.StringTable.GetString2(34164)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34168))

            row(Resources2.StringTable.GetString2(34172)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34176))
            row(Resources2.StringTable.GetString2(34180)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34184))

            row(Resources2.StringTable.GetString2(34188)) = IIf(calDisc = 0, ResultTable.Rows(i)(Resources2.StringTable.GetString2(34192)), 0)

            ' Late-bound comparison with 0; a stored value that cannot be read as a number throws
            ' here.
            If ResultTable.Rows(i)(Resources2.StringTable.GetString2(34196)) = 0 Then

                row(Resources2.StringTable.GetString2(34200)) = 0

            End If
            row(Resources2.StringTable.GetString2(34204)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34208))


            '*********Thành tiền+thuế
            If calType = 2 Then

                ' For calType 2, the edited value is stored and a product divided by 100 is
                ' derived from it. For example, 5 times a stored 20 gives 100, and 100 / 100 gives
                ' 1.
                row(Resources2.StringTable.GetString2(34212)) = dgv.Rows(cIndex).Cells(rIndex).Value
                row(Resources2.StringTable.GetString2(34216)) = Val(CDbl(dgv.Rows(cIndex).Cells(rIndex).Value) * CDbl(row(Resources2.StringTable.GetString2(34220)))) / 100

                row(Resources2.StringTable.GetString2(34224)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34228))
                row(Resources2.StringTable.GetString2(34232)) = ResultTable.Rows(i)(Resources2.StringTable.GetString2(34236))

                ' Val gives 0 for text without a leading number, so such input falls to the Else
                ' branch.
                If Val(dgv.Rows(cIndex).Cells(rIndex).Value) > 0 Then

                    ' CDbl on each String column makes + add numerically instead of joining text.
                    row(Resources2.StringTable.GetString2(34240)) = CDbl(row(Resources2.StringTable.GetString2(34244))) + CDbl(row(Resources2.StringTable.GetString2(34248))) + CDbl(row(Resources2.StringTable.GetString2(34252)))

                Else
                    row(Resources2.StringTable.GetString2(34256)) = 0
                End If

                ' The Object cell value plus the Double from Val is added numerically by VB's
                ' late-bound +.
                row(Resources2.StringTable.GetString2(34260)) = dgv.Rows(cIndex).Cells(rIndex).Value + Val(row(Resources2.StringTable.GetString2(34264)))

                ' Cell 10 is read by position, so this depends on the grid's column order.
                row(Resources2.StringTable.GetString2(34268)) = dgv.Rows(cIndex).Cells(10).Value


            End If

            '************Nếu đã bán 1 số lượng nhưng phần số lượng cần tách > 0
            If calType = 7 Then

                ' CDbl runs first, so non-numeric input throws into the Catch rather than becoming
                ' 0.
                If Val(CDbl(dgv.Rows(cIndex).Cells(rIndex).Value)) > 0 Then

                    ' Takes two stored amounts off the edited value before the percentage is
                    ' removed. The following lines then add them back to another column. For
                    ' example, an edited 130 with stored 10 and 10 gives 110, and with a
                    ' percentage column of 10, 110 * 100 / 110 gives 100.
                    row(Resources2.StringTable.GetString2(34272)) = dgv.Rows(cIndex).Cells(rIndex).Value - Val(ResultTable.Rows(i)(Resources2.StringTable.GetString2(34276))) - Val(ResultTable.Rows(i)(Resources2.StringTable.GetString2(34280)))
                    row(Resources2.StringTable.GetString2(34284)) = CDbl(row(Resources2.StringTable.GetString2(34288))) * 100 / (100 + CDbl(row(Resources2.StringTable.GetString2(34292))))
                    row(Resources2.StringTable.GetString2(34296)) = row(Resources2.StringTable.GetString2(34300)) - row(Resources2.StringTable.GetString2(34304))
                    row(Resources2.StringTable.GetString2(34308)) = row(Resources2.StringTable.GetString2(34312)) + Val(ResultTable.Rows(i)(Resources2.StringTable.GetString2(34316))) + Val(ResultTable.Rows(i)(Resources2.StringTable.GetString2(34320)))
                Else
                    ' A zero or negative edited value resets the three derived columns to 0.
                    row(Resources2.StringTable.GetString2(34324)) = 0
                    row(Resources2.StringTable.GetString2(34328)) = 0
                    row(Resources2.StringTable.GetString2(34332)) = 0
                End If

                row(Resources2.StringTable.GetString2(34336)) = dgv.Rows(cIndex).Cells(10).Value

            End If


            ' Copies cells 3 to 8 of the edited dgv row by position, and the edited cell itself.
            If calType = 6 Then
                row(Resources2.StringTable.GetString2(34340)) = dgv.Rows(cIndex).Cells(3).Value
                row(Resources2.StringTable.GetString2(34344)) = dgv.Rows(cIndex).Cells(4).Value
                row(Resources2.StringTable.GetString2(34348)) = dgv.Rows(cIndex).Cells(5).Value
                row(Resources2.StringTable.GetString2(34352)) = dgv.Rows(cIndex).Cells(6).Value

                row(Resources2.StringTable.GetString2(34356)) = dgv.Rows(cIndex).Cells(7).Value

                row(Resources2.StringTable.GetString2(34360)) = dgv.Rows(cIndex).Cells(8).Value
                row(Resources2.StringTable.GetString2(34364)) = dgv.Rows(cIndex).Cells(rIndex).Value
            End If


            '*******************Tách theo lượng thuế
            If calType = 9 Then

                ' Copies cells 3 to 6 by position before deriving a total from the row.
                row(Resources2.StringTable.GetString2(34368)) = dgv.Rows(cIndex).Cells(3).Value
                row(Resources2.StringTable.GetString2(34372)) = dgv.Rows(cIndex).Cells(4).Value
                row(Resources2.StringTable.GetString2(34376)) = dgv.Rows(cIndex).Cells(5).Value
                row(Resources2.StringTable.GetString2(34380)) = dgv.Rows(cIndex).Cells(6).Value

                ' The leading Val makes the first operand a Double, so the late-bound + converts
                ' the two String columns to numbers. Without it, two strings would be joined: "2"
                ' + "3" gives "23" instead of 5.
                row(Resources2.StringTable.GetString2(34384)) = Val(row(Resources2.StringTable.GetString2(34388))) + row(Resources2.StringTable.GetString2(34392)) + row(Resources2.StringTable.GetString2(34396))

                row(Resources2.StringTable.GetString2(34400)) = dgv.Rows(cIndex).Cells(8).Value
                row(Resources2.StringTable.GetString2(34404)) = dgv.Rows(cIndex).Cells(rIndex).Value
            End If


            ' Inserted between the two copy loops, so the rebuilt row keeps index cIndex.
            dt.Rows.Add(row)

            Dim j As Integer
            Dim rwOther As DataRow

            ' Copies the remaining rows with the same LookupValueText mapping as the first loop.
            ' The range is empty when cIndex is the last row.
            For j = cIndex + 1 To ResultTable.Rows.Count - 1
                rwOther = dt.NewRow

                rwOther(Resources2.StringTable.GetString2(34408)) = 1
                rwOther(Resources2.StringTable.GetString2(34412)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34416))
                rwOther(Resources2.StringTable.GetString2(34420)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34424))
                rwOther(Resources2.StringTable.GetString2(34428)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34432))


                rwOther(Resources2.StringTable.GetString2(34436)) = LookupValueText(CInt(ResultTable.Rows(j)(Resources2.StringTable.GetString2(34440))), calTAX)

                rwOther(Resources2.StringTable.GetString2(34444)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34448))
                rwOther(Resources2.StringTable.GetString2(34452)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34456))
                rwOther(Resources2.StringTable.GetString2(34460)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34464))

                rwOther(Resources2.StringTable.GetString2(34468)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34472))
                rwOther(Resources2.StringTable.GetString2(34476)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34480))
                rwOther(Resources2.StringTable.GetString2(34484)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34488))
                rwOther(Resources2.StringTable.GetString2(34492)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34496))
                rwOther(Resources2.StringTable.GetString2(34500)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34504))


                rwOther(Resources2.StringTable.GetString2(34508)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34512))

                rwOther(Resources2.StringTable.GetString2(34516)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34520))


                rwOther(Resources2.StringTable.GetString2(34524)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34528))
                rwOther(Resources2.StringTable.GetString2(34532)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34536))
                rwOther(Resources2.StringTable.GetString2(34540)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34544))
                rwOther(Resources2.StringTable.GetString2(34548)) = ResultTable.Rows(j)(Resources2.StringTable.GetString2(34552))


                dt.Rows.Add(rwOther)
            Next


            ' ResultTable ends as dt.Copy, a separate table holding dt's schema and rows.
            ResultTable = Nothing
            ResultTable = New DataTable
            ResultTable = dt.Copy

            ' SetViewMode and CalculateRoomRates run after the swap and before PopulateGrid, so
            ' they and the grid refresh act on the rebuilt ResultTable. An exception here leaves
            ' the new table in place.
            SetViewMode(calTAX)

            CalculateRoomRates()

            PopulateGrid(dgv, False)


        Catch ex As Exception
            ' Errors are reported with Caption and the exception message and are not rethrown.
            AppState.HandleError(Caption & Resources2.StringTable.GetString2(34556), ex.Message, "")
        End Try
    End Sub
End Class
