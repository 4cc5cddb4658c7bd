' Turns the unit selected in dgUnits into a saved record, choosing a save path from the row's
' status: OnHire, Container, or OnLocation/OnCannibal. The Click handler first runs a chain of
' checks, and any of them can end the method. Some show a message and some return silently. It
' then fills a Dictionary(Of Integer, String) keyed 0 to 217 from grid cells and AppState values.
' That dictionary goes, with _reportTemplate, to a save call on CheckInInfoLoader or
' CheckInProcessor. One CheckInInfoLoader is shared by every step, and the outer Finally runs its
' closing calls on every exit once it exists, whether the method saved, stopped at a check or
' raised an error.
Imports ELTETIX.Libraries.Enumerations
Imports zaldetiaMessageBox

Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Runs for btnOperation.Click and reads only the first selected row of dgUnits; other selected
    ''' rows are ignored. The steps run in a fixed order: validation, then building vals, then
    ''' logging and notification, then the save chosen by status, then messages and grid reloads.
    ''' Reordering them changes what has already been sent through ims when a later step exits.
    ''' </summary>
    Private Sub SaveSelectedUnit(ByVal e As System.Object, ByVal [as] As System.EventArgs) Handles btnOperation.Click

        ' Field buffer handed to the save calls. Keys are field slots and values are strings, so
        ' every assigned value goes through VB's implicit conversion to String.
        Dim vals As New Dictionary(Of Integer, String)
        ' Only used on the OnLocation/OnCannibal path, to remember the selected dgGroup row index
        ' across RefreshGroups.
        Dim iRow As Integer = 0
        ' Created only on the OnLocation/OnCannibal path, and cleared in Finally whatever path
        ' ran.
        Dim daym As CheckInProcessor
        ' Starts as Nothing so the Finally block can tell whether the loader was ever built. If
        ' the constructor throws, the closing calls are skipped.
        Dim ims As CheckInInfoLoader = Nothing

        ' The outer Try has no Catch. It exists so that its Finally runs after every Exit Sub and
        ' after the inner Catch.
        Try

            Try

                ' Built before the first check, so even the "nothing selected" exit goes through
                ' the Finally cleanup calls on this instance.
                ims = New CheckInInfoLoader()

                ' Every later read uses SelectedRows(0), so this guard is what keeps those reads
                ' from failing on an empty selection.
                If dgUnits.SelectedRows.Count <= 0 Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(630, "Please Select Equipment to Transfer"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If

                ' Rejects a row whose date cell falls before AppState.ReferenceDate, with both
                ' sides normalised through FormatDate using the same flags. A row dated one day
                ' before the reference date stops here with message 498.
                If DateFormatting.FormatDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154472)).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(498, "Can not create ZALDETIA Inventory for purchased equipment"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If

                ' Blocks only when both conditions hold: the status cell equals Container and a
                ' second date cell is after ReferenceDate. A container row dated on or before the
                ' reference date passes this check.
                If gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154480)).Value AndAlso DateFormatting.FormatDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154484)).Value, False, True, True) > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(499, "Can not create ZALDETIA Rental for equipment with a container status."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If

                ' An on-hire unit needs a contractor unit picked first. If SelectUnit returns False,
                ' the method stops without saving.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154492)).Value Then

                    ' Extra filter for SelectUnit. Single quotes in the unit number are doubled so
                    ' the value stays inside the quoted literal.
                    Dim wh As String = "and CONTRACTOR_UNITNO = '" & Replace(Convert.ToString(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154500)).Value), "'", "''") & "'"

                    ' Accessing My.Forms.UnitSelectionForm creates the default instance if none
                    ' exists. The first argument is an integer read from the row, and wh narrows
                    ' the choice to the row's contractor unit number.
                    If My.Forms.UnitSelectionForm.SelectUnit(CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154508)).Value), wh) Then

                        ' Map returned by the selection form. Its key is read from the row in the
                        ' next lines, and its value is written back into the row.
                        Dim contractorVals As Dictionary(Of Integer, Integer)

                        contractorVals = My.Forms.UnitSelectionForm.GetUnitMap()

                        ' The row's own cell value, passed through Val and CInt, is the key into
                        ' the map. A key missing from the map raises an exception, which the Catch
                        ' below reports. A non-numeric cell gives key 0 through Val.
                        dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154512)).Value = contractorVals(CInt(Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154516)).Value)))

                        ' Cleared on both paths, so the next use of My.Forms.UnitSelectionForm gets
                        ' a new instance and not the one filled here.
                        My.Forms.UnitSelectionForm = Nothing

                    Else

                        ' Cancelling the pick also drops the form instance before returning,
                        ' matching the success branch.
                        My.Forms.UnitSelectionForm = Nothing
                        Exit Sub

                    End If

                End If

                ' Container rows get two extra checks before any data is built.
                If dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154520)).Value = gEnumUnitStatus.Container Then

                    ' _bookingData.ConfirmSelection receives the whole grid. A False result ends
                    ' the method without a message here.
                    If _bookingData.ConfirmSelection(dgUnits) = False Then

                        Exit Sub

                    End If

                    ' The overlap check only runs when this date cell is earlier than
                    ' ReferenceDate. Rows dated on or after it skip ValidateNoOverlap.
                    If DateFormatting.FormatDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154524)).Value, False, True, True) < DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then

                        ' Passes an integer id from the row, -1 as the second argument, and two
                        ' dates from the row. CDate fails on DBNull or unparsable cells, which
                        ' leads to the Catch.
                        If ims.ValidateNoOverlap(CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154528)).Value), -1, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154532)).Value), CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154536)).Value)) = False Then

                            Exit Sub

                        End If

                    End If

                End If

                ' Passed to CheckDuplicateRecord as its fourth argument and reset to empty before
                ' each call.
                Dim da As String

                ' The duplicate check is called with its first two arguments arranged by status.
                ' OnHire passes -1 first and the row id second. Container passes the row id first
                ' and -1 second.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154540)).Value Then

                    Dim i0 As Integer = -1
                    Dim i1 As Integer = CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154544)).Value)
                    Dim i2 As Boolean = True
                    da = ""

                    ' A True result means a matching record was found, and the method returns
                    ' without saving. No message is shown at this point.
                    Dim cb As Boolean = SalesHelpers.CheckDuplicateRecord(i0, i1, i2, da)

                    If cb Then

                        Exit Sub

                    End If

                ElseIf gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154548)).Value Then

                    Dim i5 As Integer = CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154552)).Value)
                    Dim i6 As Integer = -1
                    Dim i7 As Boolean = True

                    da = ""

                    ' Same call as the OnHire branch with the id and -1 swapped. Rows of any other
                    ' status skip the duplicate check entirely.
                    Dim cb As Boolean = SalesHelpers.CheckDuplicateRecord(i5, i6, i7, da)

                    If cb Then

                        Exit Sub

                    End If

                End If

                ' vals is new at this point, so this Clear leaves it empty before the fill loop.
                vals.Clear()

                ' Adds all 218 keys, 0 to 217, with empty strings. Slots never assigned below
                ' still exist and read back as "". Any later Item assignment replaces a value
                ' rather than adding a key.
                For iField As Integer = 0 To 217

                    vals.Add(iField, "")

                Next

                ' A DBNull cell is replaced with -1 before the value is converted to the String
                ' slot. A present value is stored as its string form. IIf evaluates both branches,
                ' so the cell is read twice.
                vals.Item(1) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154556)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154560)).Value)
                vals.Item(89) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154564)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154568)).Value)
                vals.Item(90) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154572)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154576)).Value)
                vals.Item(91) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154580)).Value
                ' The same AppState.ClientModuleId is written into several slots: 92, 93, 134,
                ' 135, 145 and 173.
                vals.Item(92) = AppState.ClientModuleId
                vals.Item(93) = AppState.ClientModuleId
                vals.Item(94) = -1
                ' Slot 95 holds a code built by SalesHelpers.BuildDateCode from the dtpInDate
                ' picker, not a value from the grid row.
                vals.Item(95) = SalesHelpers.BuildDateCode(dtpInDate.Value)
                vals.Item(96) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154584)).Value
                ' Time slots 161 and 162 are formatted with FormatTime from their own cells; slots
                ' 97 and 99 beside them are left empty.
                vals.Item(161) = DateFormatting.FormatTime(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154588)).Value, False)
                vals.Item(97) = ""
                vals.Item(98) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154592)).Value
                vals.Item(162) = DateFormatting.FormatTime(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154596)).Value, False)
                vals.Item(99) = ""
                vals.Item(100) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154600)).Value
                vals.Item(101) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154604)).Value
                ' Val reads the leading number of the cell's text and gives 0 when there is none.
                ' Slots 107 to 113 (except 156 to 158) always hold numeric text even for blank
                ' cells.
                vals.Item(107) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154608)).Value)
                vals.Item(108) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154612)).Value)
                vals.Item(109) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154616)).Value)
                vals.Item(110) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154620)).Value)
                vals.Item(156) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154624)).Value
                vals.Item(111) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154628)).Value)
                ' Boolean cell stored as 1 or 0: True gives "1" and any other value gives "0".
                vals.Item(157) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154632)).Value = True, 1, 0)
                vals.Item(158) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154636)).Value
                vals.Item(112) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154640)).Value)
                vals.Item(113) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154644)).Value)

                ' Both operands of Or are evaluated, so both cells are read even when the first
                ' one already matches Container.
                If gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154648)).Value Or gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154652)).Value Then

                    vals.Item(163) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154656)).Value = True, 1, 0)
                    vals.Item(164) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154660)).Value

                Else

                    ' For non-container rows these two slots are forced to "0" instead of taking
                    ' the cell values.
                    vals.Item(163) = CStr(0)
                    vals.Item(164) = CStr(0)

                End If

                ' This mapping is inverted compared with 157, 176 and 177: a True cell gives 0 and
                ' any other value gives 1.
                vals.Item(115) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154664)).Value = True, 0, 1)
                vals.Item(116) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154668)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154672)).Value)
                vals.Item(117) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154676)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154680)).Value)
                vals.Item(180) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154684)).Value = True, 1, 0)
                vals.Item(120) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154688)).Value = True, 1, 0)
                vals.Item(102) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154692)).Value
                vals.Item(103) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154696)).Value
                vals.Item(104) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154700)).Value
                vals.Item(105) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154704)).Value
                vals.Item(106) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154708)).Value
                vals.Item(3) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154712)).Value
                vals.Item(4) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154716)).Value
                vals.Item(5) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154720)).Value
                vals.Item(6) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154724)).Value
                vals.Item(7) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154728)).Value
                vals.Item(8) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154732)).Value
                ' DBNull becomes an empty string here rather than -1, unlike the id-style slots
                ' above.
                vals.Item(79) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154736)).Value Is System.DBNull.Value, "", dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154740)).Value)
                vals.Item(9) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154744)).Value
                vals.Item(10) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154748)).Value
                vals.Item(11) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154752)).Value
                vals.Item(12) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154756)).Value
                vals.Item(13) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154760)).Value
                vals.Item(15) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154764)).Value
                vals.Item(16) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154768)).Value
                vals.Item(17) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154772)).Value
                vals.Item(18) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154776)).Value
                vals.Item(20) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154780)).Value
                vals.Item(21) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154784)).Value
                vals.Item(22) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154788)).Value
                vals.Item(23) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154792)).Value
                vals.Item(25) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154796)).Value
                vals.Item(26) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154800)).Value
                vals.Item(27) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154804)).Value
                vals.Item(28) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154808)).Value
                vals.Item(29) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154812)).Value
                vals.Item(30) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154816)).Value
                vals.Item(31) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154820)).Value
                vals.Item(32) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154824)).Value
                vals.Item(33) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154828)).Value
                vals.Item(35) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154832)).Value
                vals.Item(36) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154836)).Value
                vals.Item(37) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154840)).Value
                vals.Item(38) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154844)).Value
                vals.Item(40) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154848)).Value
                vals.Item(41) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154852)).Value
                vals.Item(42) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154856)).Value
                vals.Item(43) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154860)).Value
                vals.Item(50) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154864)).Value
                vals.Item(51) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154868)).Value
                vals.Item(52) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154872)).Value
                vals.Item(53) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154876)).Value
                vals.Item(45) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154880)).Value
                vals.Item(46) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154884)).Value
                vals.Item(47) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154888)).Value
                vals.Item(48) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154892)).Value
                vals.Item(54) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154896)).Value
                vals.Item(55) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154900)).Value
                vals.Item(56) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154904)).Value
                vals.Item(57) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154908)).Value
                vals.Item(58) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154912)).Value
                vals.Item(60) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154916)).Value
                vals.Item(61) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154920)).Value
                vals.Item(62) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154924)).Value
                vals.Item(63) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154928)).Value
                vals.Item(65) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154932)).Value
                vals.Item(66) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154936)).Value
                vals.Item(67) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154940)).Value
                vals.Item(68) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154944)).Value
                vals.Item(71) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154948)).Value
                vals.Item(72) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154952)).Value
                vals.Item(73) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154956)).Value
                vals.Item(75) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154960)).Value
                vals.Item(76) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154964)).Value
                vals.Item(77) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154968)).Value
                vals.Item(74) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154972)).Value
                vals.Item(69) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154976)).Value
                vals.Item(70) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154980)).Value
                vals.Item(82) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154984)).Value
                vals.Item(83) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154988)).Value
                vals.Item(85) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154992)).Value
                vals.Item(86) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(154996)).Value
                vals.Item(78) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155000)).Value
                vals.Item(80) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155004)).Value Is System.DBNull.Value, "", dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155008)).Value)
                vals.Item(81) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155012)).Value
                vals.Item(121) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155016)).Value
                vals.Item(122) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155020)).Value
                vals.Item(123) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155024)).Value
                vals.Item(124) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155028)).Value
                ' Slots 125, 127, 126, 143, 144 and others set with CStr(0) are fixed at "0" for
                ' every unit, whatever the row holds.
                vals.Item(125) = CStr(0)
                vals.Item(127) = CStr(0)
                ' A new code from AppState.GenerateUniqueCode is taken on every save, so two saves
                ' of the same row produce different values in slot 129.
                vals.Item(129) = AppState.GenerateUniqueCode()
                vals.Item(88) = ""
                vals.Item(211) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155032)).Value

                ' With ShowParameters set, the timestamp is rebuilt from the current date
                ' formatted with AppState.dateFormat plus the current time formatted with
                ' AppState.ShortTimePattern. It is then shifted by ApplyTimeOffset. Without it, the
                ' local clock is used as is.
                If AppSettings.ShowParameters Then

                    Dim dte As Date

                    dte = CDate(Format(Now(), AppState.dateFormat) & " " & Format(Now(), AppState.ShortTimePattern))
                    dte = AppState.ApplyTimeOffset(dte)

                    vals.Item(130) = dte

                Else

                    ' The Date is stored through the String conversion, so slot 130 holds the
                    ' current local date and time as text.
                    vals.Item(130) = DateTime.Now

                End If

                ' Slot 131 is AppState.ReferenceDate converted to text.
                vals.Item(131) = AppState.ReferenceDate
                vals.Item(134) = AppState.ClientModuleId
                vals.Item(135) = AppState.ClientModuleId

                If AppSettings.ShowParameters Then

                    Dim dte As Date

                    ' ReferenceDate is joined as text with the current clock time and parsed back
                    ' by CDate. The result is the reference date with today's time, before
                    ' ApplyTimeOffset shifts it.
                    dte = CDate(AppState.ReferenceDate & " " & Format(Now(), AppState.ShortTimePattern))
                    dte = AppState.ApplyTimeOffset(dte)

                    ' With ShowParameters the slot gets date plus time in TimeDisplayFormat.
                    ' Without it, the else branch stores the reference date with no time part.
                    vals.Item(136) = DateFormatting.FormatDate(dte, False, True, True) & " " & Format(dte, AppState.TimeDisplayFormat)

                Else

                    vals.Item(136) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True)

                End If

                ' The Boolean is converted to the text "False" in the String slot; the same
                ' applies to 149 and 177.
                vals.Item(137) = False

                ' Slot 142 is taken from a different cell depending on whether the row is a
                ' container, and passed through Val, so it is numeric text in both cases.
                If gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155048)).Value Then

                    vals.Item(142) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155052)).Value)

                Else

                    vals.Item(142) = Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155056)).Value)

                End If

                ' Slot 146 is copied only for OnHire rows. Every other status stores an empty
                ' string.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155060)).Value Then

                    vals.Item(146) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155064)).Value

                Else

                    vals.Item(146) = ""

                End If

                vals.Item(144) = CStr(0)
                vals.Item(143) = CStr(0)
                vals.Item(145) = AppState.ClientModuleId

                If AppSettings.ShowParameters Then

                    Dim dte As Date

                    dte = CDate(AppState.ReferenceDate & " " & Format(Now(), AppState.ShortTimePattern))
                    dte = AppState.ApplyTimeOffset(dte)
                    vals.Item(148) = DateFormatting.FormatDate(dte, False, True, True) & " " & Format(dte, AppState.TimeDisplayFormat)

                Else

                    ' Without ShowParameters, slot 148 combines the reference date with the
                    ' current time. The time is formatted by a pattern read from the string table
                    ' instead of TimeDisplayFormat and is not passed through ApplyTimeOffset.
                    vals.Item(148) = DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & " " & Format(Now(), ResourceStrings.StringTable.GetString2(155080))

                End If

                vals.Item(149) = False
                vals.Item(151) = CStr(0)
                vals.Item(152) = CStr(0)

                vals.Item(84) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155084)).Value

                ' Slot 159 is only written for container rows. For other statuses it keeps the ""
                ' from the fill loop, not -1.
                If gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155088)).Value Or gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155092)).Value Then

                    vals.Item(159) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155096)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155100)).Value)

                End If

                ' Stored as "True" when ActiveRequestCount is one of the four listed values and
                ' "False" otherwise. Or evaluates every comparison.
                vals.Item(160) = IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False)

                ' OnHire rows store "0" in slot 165. All other statuses copy the cell, with DBNull
                ' mapped to -1.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155104)).Value Then

                    vals.Item(165) = CStr(0)

                Else

                    vals.Item(165) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155108)).Value Is System.DBNull.Value, -1, dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155112)).Value)

                End If

                ' Each range slot is built from two date cells of the row. CDate fails on a null
                ' or non-date cell, and that failure goes to the Catch before any save has run.
                vals.Item(166) = DateFormatting.FormatDateRange(CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155116)).Value), CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155120)).Value))
                vals.Item(167) = DateFormatting.FormatDateRange(CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155124)).Value), CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155128)).Value))
                vals.Item(168) = Format(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155132)).Value, ResourceStrings.StringTable.GetString2(155136))
                vals.Item(169) = Format(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155140)).Value, ResourceStrings.StringTable.GetString2(155144))

                vals.Item(2) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155148)).Value

                ' Slot 179 is a fixed value from the string table and does not depend on the row.
                vals.Item(179) = ResourceStrings.StringTable.GetString2(155152)
                vals.Item(170) = CStr(0)
                vals.Item(173) = AppState.ClientModuleId
                vals.Item(174) = CStr(0)
                ' _reportTemplate is stored in the buffer and also passed to most ims calls below,
                ' tying the saved fields to the same template as the queued operations.
                vals.Item(175) = _reportTemplate
                vals.Item(176) = AppState.LastBusinessDate
                vals.Item(177) = False
                vals.Item(126) = CStr(0)

                ' OpenUnitReport is called only for OnHire and Container rows, before any save
                ' call. The id comes from different cells in the two branches.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155156)).Value Then

                    OpenUnitReport(CInt(Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155160)).Value)))

                ElseIf gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155164)).Value Then

                    OpenUnitReport(CInt(Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155168)).Value)))

                End If

                ' Reads back slots 1, 89, 90 and 96 that were filled above, so it must stay after
                ' them. Slots 1, 89 and 90 may hold "-1" from the DBNull mapping. CDate on slot 96
                ' needs that slot to hold parseable date text.
                ims.WriteLogEntry(CInt(vals.Item(1)), CInt(vals.Item(89)), CInt(vals.Item(90)), CDate(vals.Item(96)), _reportTemplate, False)

                ' Slots from here to 216 are filled after WriteLogEntry and before NotifyCategory,
                ' so they are present only for the save calls further down.
                vals.Item(181) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155172)).Value = True, 1, 0)
                ' Formats the numeric value with the pattern held in AppState.AmountFormat.
                vals.Item(118) = Format(Val(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155176)).Value), AppState.AmountFormat)
                vals.Item(182) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155180)).Value
                vals.Item(119) = IIf(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155184)).Value Is System.DBNull.Value, "", dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155188)).Value)
                vals.Item(184) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155192)).Value
                vals.Item(185) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155196)).Value
                vals.Item(186) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155200)).Value
                vals.Item(187) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155204)).Value
                vals.Item(183) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155208)).Value

                ' Null defaults differ per slot: 212 falls back to "", 213 to "1", and 214 and 216
                ' to "0".
                If IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155212)).Value) = False Then

                    vals.Item(212) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155216)).Value

                Else

                    vals.Item(212) = ""

                End If

                If IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155220)).Value) = False Then

                    vals.Item(213) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155224)).Value

                Else

                    vals.Item(213) = CStr(1)

                End If

                If IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155228)).Value) = False Then

                    vals.Item(214) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155232)).Value

                Else

                    vals.Item(214) = CStr(0)

                End If

                If IsDBNull(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155236)).Value) = True Then

                    vals.Item(216) = CStr(0)

                Else

                    vals.Item(216) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155240)).Value

                End If

                vals.Item(200) = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155244)).Value

                ' Uses Val before CInt so that "-1" and plain numeric text both convert. It runs
                ' for every status before the save branch is chosen.
                ims.NotifyCategory(CInt(Val(vals.Item(1))), CInt(Val(vals.Item(89))), CInt(Val(vals.Item(90))), _reportTemplate)

                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155248)).Value Then

                    ' SortOrder is set on the shared loader before SaveRoomRecord and
                    ' SaveCheckInRecord are called on the same instance.
                    ims.SortOrder = CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155252)).Value)

                    ' The OnHire room record passes -1 as the first argument and takes all four
                    ' dates from the row. The Container branch passes a row id and the two date
                    ' pickers.
                    ims.SaveRoomRecord(-1, _reportTemplate, CStr(2), False,
                                             CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155256)).Value), CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155260)).Value), False, CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155264)).Value),
                                             CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155268)).Value), True)

                    ' OnHire rows are saved through SaveCheckInRecord with mode 1. A False result
                    ' stops the method, but the Finally cleanup still runs.
                    If ims.SaveCheckInRecord(vals, _reportTemplate, 1) = False Then

                        Exit Sub

                    End If

                ElseIf gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155272)).Value Then

                    ' Container rows set both SortOrder and HoverIndex on the loader before their
                    ' save calls.
                    ims.SortOrder = CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155276)).Value)

                    ims.HoverIndex = CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155280)).Value)

                    ims.SaveRoomRecord(CInt(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155284)).Value), _reportTemplate,
                        CStr(2),
                        False,
                        dtpInDate.Value,
                        dtpOutDate.Value,
                        False,
                        CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155288)).Value),
                        CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155292)).Value),
                        True)

                    ' Container rows are saved through SaveRecord with mode 2 instead of
                    ' SaveCheckInRecord.
                    If ims.SaveRecord(vals, _reportTemplate, 2) = False Then

                        Exit Sub

                    End If

                ElseIf gEnumUnitStatus.OnLocation = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155296)).Value Or gEnumUnitStatus.OnCannibal = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155300)).Value Then

                    ' OnLocation and OnCannibal rows use a separate CheckInProcessor instead of
                    ' the shared loader for the save. WriteLogEntry and NotifyCategory have
                    ' already been called on ims by this point.
                    daym = New CheckInProcessor()

                    Dim da1 As Date = CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155304)).Value)
                    Dim da2 As Date = CDate(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155308)).Value)
                    Dim bq As Boolean = CBool(dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155312)).Value)

                    ' The limit is one day past AppState.LastBusinessDate. With LastBusinessDate
                    ' on day D, a first date on D+1 passes and one on D+2 is rejected.
                    If DateFormatting.FormatDate(da1, False, True, True) > DateFormatting.FormatDate(DateAdd(DateInterval.Day, 1, AppState.LastBusinessDate), False, True, True) Then

                        zaldetiaMsgBox.Show(MessageCatalog.getStr(297, "Reservations can not occur in the future."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub

                    End If

                    ' CalcCode is set before SaveReservation on this instance.
                    daym.CalcCode = "Transfer to Container"

                    ' The two dates come from the row and were checked above. A False result ends
                    ' the method without showing the messages below.
                    If daym.SaveReservation(vals, da1, da2, False, False) = False Then

                        Exit Sub

                    End If

                End If

                ' Sent here for OnHire and Container rows only. The Finally block sends it again
                ' on every exit.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155324)).Value Or gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155328)).Value Then

                    ims.SendFailureNotice(_reportTemplate)

                End If

                ' Reached only after a successful save. Each status shows its own catalog message,
                ' then reloads dgUnits for the selected group if one is selected.
                If gEnumUnitStatus.OnHire = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155332)).Value Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(177, "Agreement creation aborted, there is already one for this Unit."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    If dgGroup.SelectedRows.Count > 0 Then

                        LoadUnits(CInt(dgGroup.SelectedRows(0).Cells(0).Value))

                    End If

                ElseIf gEnumUnitStatus.Container = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155340)).Value Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(577, "Rental aborted, there is Agreement for this Unit."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    If dgGroup.SelectedRows.Count > 0 Then

                        LoadUnits(CInt(dgGroup.SelectedRows(0).Cells(0).Value))

                    End If

                ElseIf gEnumUnitStatus.OnLocation = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155348)).Value Or gEnumUnitStatus.OnCannibal = dgUnits.SelectedRows(0).Cells(ResourceStrings.StringTable.GetString2(155352)).Value Then

                    zaldetiaMsgBox.Show(MessageCatalog.getStr(579, "Agreement creation aborted, there is already one for this Unit."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' The group row index is captured before RefreshGroups so the same position
                    ' can be selected again afterward.
                    Dim hadGroupRow As Boolean = dgGroup.SelectedRows.Count > 0

                    If hadGroupRow Then iRow = dgGroup.SelectedRows(0).Index

                    ' Reloads the group list with _activeGroupId. The row is then reselected by
                    ' its old index, and units are loaded for whatever group is selected after
                    ' that.
                    RefreshGroups(_activeGroupId)

                    If hadGroupRow Then SalesHelpers.SelectRowAndCell(dgGroup, iRow)

                    If dgGroup.SelectedRows.Count > 0 Then

                        LoadUnits(CInt(dgGroup.SelectedRows(0).Cells(0).Value))

                    End If

                End If

                ' SubmitRequest is queued on the shared loader only on the success path. The
                ' Finally calls then follow for every exit.
                ims.SubmitRequest(_reportTemplate)

                ' Accessing the default instance of TapeChartForm creates it if it is not open,
                ' then refreshes its view.
                My.Forms.TapeChartForm.RefreshFloorView()

                ' Leaving here still runs the Finally block, so the closing ims calls happen after
                ' SubmitRequest.
                Exit Sub


            Catch ex As Exception

                ' Only the message text reaches AppState.HandleError. The exception is not
                ' rethrown, and the Finally block still runs its calls on the loader.
                AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(155360), ex.Message, "")

            End Try

        Finally

            ' Cleared on every exit, whether or not the reservation path created it.
            daym = Nothing

            ' Runs after every path once the loader exists, including the validation exits that
            ' saved nothing.
            If IsNothing(ims) = False Then

                ' These three calls always run in this order, and the loader is dropped afterward
                ' so the handler keeps no state between clicks.
                ims.RunNonQuery(_reportTemplate)
                ims.SendFailureNotice(_reportTemplate)
                ims.SendStatusRequest(_reportTemplate, False)
                ims = Nothing

            End If

        End Try

    End Sub

End Class
