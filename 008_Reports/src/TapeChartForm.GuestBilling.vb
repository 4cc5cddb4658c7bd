' Loads the booking shown at the tape chart's current selection into the shared _fieldValues
' table, decides _bookingStatus, and fills the guest summary labels. AppState.ConfigValue102 picks
' the path. Modes 1 and 2 read one booking row from the database. Mode 3 splits the delimited text
' in the active grid cell's Tag and adds a few lookups. Statuses 2 to 5 put the booking id in slot
' 1, and status 7 puts it in slot 89. One SqlCommand is reused for every reader query, with
' parameters cleared between uses, and the Finally block closes whatever reader is left open.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Returns True only when it reaches the end, where it sets _currentIndex and slots 173, 153
    ''' and 159. Every early Return False comes after _fieldValues has been reset, so on False the
    ''' table may be blank or partly filled.
    ''' </summary>
    Private Function LoadGuestBilling() As Boolean
        Dim sSTR As String = ""
        Dim sSTR1 As String = ""
        Dim lRow As Integer = 0
        ' Holds the sum of slots 107 to 110, which is shown as the charges amount.
        Dim lFolio As Double = 0.0
        ' lCmd1, lCmd2 and lCmd3 below are only other names for this same command object, so each
        ' query changes this one instance.
        Dim lCmd As SqlClient.SqlCommand = Nothing
        Dim lCmd1 As SqlClient.SqlCommand = Nothing
        Dim oReader As SqlClient.SqlDataReader = Nothing
        ' Maps parameter names to values for the DatabaseModule helpers, and each value is
        ' converted to a string when it is added.
        Dim lParam2 As Dictionary(Of String, String)

        Try
            lCmd = New SqlCommand()
            lParam2 = New Dictionary(Of String, String)

            ' Each call starts from 218 blank slots, keys 0 to 217, so a slot not written below
            ' reads as an empty string and Val gives 0 for it.
            _fieldValues.Clear()
            For loopEx = 0 To 217
                _fieldValues.Add(loopEx, "")
            Next
            ' Slot 175 gets a new GUID on every load, so two loads never share that value.
            _fieldValues(175) = Guid.NewGuid.ToString

            ' Mode 1 takes the status cached in _guestCollection for ActiveDay. Mode 3 works it
            ' out from the grid. Mode 2 keeps the previous _bookingStatus unless the group query
            ' below replaces it.
            If AppState.ConfigValue102 = 1 Then
                _bookingStatus = _guestCollection(ActiveDay)
            ElseIf AppState.ConfigValue102 = 3 Then
                ' A selection at row 0, column 0 has no booking behind it, so nothing is loaded.
                If _flexGrid.ActiveCell.Row = 0 And _flexGrid.ActiveCell.Col = 0 Then
                    Return False
                End If

                ' Column 1's Tag of the active row supplies ActiveDay, and an empty Tag means the
                ' row has nothing to load.
                If _flexGrid.Cell(_activeRow, 1).Tag = "" Then
                    Return False
                End If

                ' Reset so that, if no branch below assigns a status, it stays outside 2 to 5 and
                ' 7.
                _bookingStatus = 0

                ActiveDay = _flexGrid.Cell(_activeRow, 1).Tag
                ' The query text is built by appending ActiveDay, and Val turns a non-numeric or
                ' empty result into 0. The value later goes to slot 153 unless the database path
                ' overwrites it.
                _lastVisibleRow = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(180384) & ActiveDay))

                ' _groupId is refreshed only here and only when IsPrinterReady is set; otherwise
                ' it keeps its earlier value and still decides the group branches below.
                If AppState.IsPrinterReady Then
                    _groupId = Val(_flexGrid.Cell(_activeRow, 2).Tag)
                End If

                _fieldValues(101) = _flexGrid.Cell(_activeRow, 1).Tag
                _fieldValues(178) = _flexGrid.Cell(_activeRow, 1).Text

                ' Columns whose header Tag compares greater than the formatted
                ' AppState.ReferenceDate take their status from the cache, and the others confirm
                ' it against the database first.
                If _flexGrid.Cell(0, _activeCol).Tag > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                    If ActiveDay > 0 Then
                        ' The cache key joins the two values as text, so ActiveDay 42 with display
                        ' type 1 gives the key "421".
                        _bookingStatus = _cellValues(ActiveDay & AppState.ChartDisplayType)
                    Else
                        ' Status 1 is not one of the loadable statuses; in mode 3 it can still be
                        ' replaced by the status field inside the cell Tag.
                        _bookingStatus = 1
                    End If
                Else
                    If AppState.IsPrinterReady And _groupId > 0 Then
                        sSTR = Resources2.StringTable.GetString2(180388)
                        lParam2.Clear()
                        lParam2.Add(Resources2.StringTable.GetString2(180392), AppState.ChartDisplayType)
                        lParam2.Add(Resources2.StringTable.GetString2(180396), _groupId)
                        ' Runs the same query once as an existence check, so that a missing group
                        ' row returns False before the scalar is read.
                        If Not DatabaseModule.QueryHasRowsWithParameters(sSTR, lParam2) Then Return False

                        ' Val turns a non-numeric scalar into 0, which is not a loadable status.
                        _bookingStatus = Val(DatabaseModule.ExecuteScalarString(sSTR, lParam2))
                    Else
                        sSTR = Resources2.StringTable.GetString2(180400)
                        lParam2.Clear()
                        lParam2.Add(Resources2.StringTable.GetString2(180404), AppState.ChartDisplayType)
                        lParam2.Add(Resources2.StringTable.GetString2(180408), ActiveDay)

                        ' The database only confirms that the row exists; the status itself still
                        ' comes from the _cellValues cache.
                        If Not DatabaseModule.QueryHasRowsWithParameters(sSTR, lParam2) Then Return False
                        _bookingStatus = _cellValues(ActiveDay & AppState.ChartDisplayType)
                    End If
                End If
            End If

            ' Modes 1 and 2 read the booking straight from the database, keyed by ActiveDay or by
            ' the group id.
            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                _fieldValues(101) = ActiveDay
                ' In mode 2 with a group id, the status is replaced by the group query's scalar
                ' and converted implicitly on assignment.
                If AppState.IsPrinterReady AndAlso AppState.ConfigValue102 = 2 Then
                    If _groupId > 0 Then
                        sSTR = Resources2.StringTable.GetString2(180412)
                        lParam2.Clear()
                        lParam2.Add(Resources2.StringTable.GetString2(180416), AppState.ChartDisplayType)
                        lParam2.Add(Resources2.StringTable.GetString2(180420), _groupId)
                        _bookingStatus = DatabaseModule.ExecuteScalarString(sSTR, lParam2)
                    End If
                End If
                ' Statuses 2 to 5 share one query and status 7 uses another, and each has a group
                ' variant used only when IsPrinterReady is set, the mode is 2 and _groupId is
                ' positive.
                If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                    sSTR = Resources2.StringTable.GetString2(180424)
                    If AppState.IsPrinterReady Then
                        If AppState.ConfigValue102 = 2 Then
                            If _groupId > 0 Then
                                sSTR = Resources2.StringTable.GetString2(180428)
                            End If
                        End If
                    End If
                ElseIf _bookingStatus = 7 Then
                    sSTR = Resources2.StringTable.GetString2(180432)
                    If AppState.IsPrinterReady Then
                        If AppState.ConfigValue102 = 2 Then
                            If _groupId > 0 Then
                                sSTR = Resources2.StringTable.GetString2(180436)
                            End If
                        End If
                    End If
                End If

                ' Any other status has no booking to load.
                If Not (_bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Or _bookingStatus = 7) Then Return False

                ' Because lCmd1 is the same object as lCmd, parameters left over from an earlier
                ' use must be cleared first.
                lCmd1 = lCmd
                With lCmd1
                    .Parameters.Clear()
                    .CommandText = sSTR
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    ' The parameter choice follows the same tests that chose the query text, so
                    ' the group id is bound only for the group variant and ActiveDay otherwise.
                    If AppState.IsPrinterReady Then
                        If AppState.ConfigValue102 = 2 Then
                            If _groupId > 0 Then
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180440), _groupId)
                            Else
                                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180444), ActiveDay)
                            End If
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(180448), ActiveDay)
                        End If
                    Else
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(180452), ActiveDay)
                    End If
                    ' Only the status 2 to 5 queries take the display type, and the status 7 query
                    ' is bound with the id alone.
                    If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(180456), AppState.ChartDisplayType)
                    End If
                    oReader = .ExecuteReader

                    ' Each row overwrites the same slots, so if the query returns several rows the
                    ' last one read wins.
                    While oReader.Read
                        If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                            _fieldValues(1) = oReader.Item(Resources2.StringTable.GetString2(180460))
                        ElseIf _bookingStatus = 7 Then
                            _fieldValues(136) = oReader.Item(Resources2.StringTable.GetString2(180464))
                        End If
                        ' A null column is found by comparing its text with DBNull's text and is
                        ' stored as -1, so later Val(...) > 0 tests treat it as absent.
                        _fieldValues(89) = IIf(oReader.Item(Resources2.StringTable.GetString2(180468)).ToString = System.DBNull.Value.ToString, -1, oReader.Item(Resources2.StringTable.GetString2(180472)))
                        _fieldValues(90) = IIf(oReader.Item(Resources2.StringTable.GetString2(180476)).ToString = System.DBNull.Value.ToString, -1, oReader.Item(Resources2.StringTable.GetString2(180480)))
                        _fieldValues(2) = oReader.Item(Resources2.StringTable.GetString2(180484))
                        _fieldValues(96) = oReader.Item(Resources2.StringTable.GetString2(180488))
                        ' The display range and the time are derived from the arrival value alone,
                        ' with the same date given as both start and end; the departure value
                        ' follows the same pattern.
                        _fieldValues(166) = DateFormatting.FormatDateRange(_fieldValues(96), _fieldValues(96))
                        _fieldValues(161) = DateFormatting.FormatTime(_fieldValues(96), False)
                        _fieldValues(98) = oReader.Item(Resources2.StringTable.GetString2(180492))
                        _fieldValues(167) = DateFormatting.FormatDateRange(_fieldValues(98), _fieldValues(98))
                        _fieldValues(162) = DateFormatting.FormatTime(_fieldValues(98), False)
                        _fieldValues(4) = oReader.Item(Resources2.StringTable.GetString2(180496))
                        _fieldValues(6) = oReader.Item(Resources2.StringTable.GetString2(180500))
                        _fieldValues(107) = oReader.Item(Resources2.StringTable.GetString2(180504))
                        _fieldValues(108) = oReader.Item(Resources2.StringTable.GetString2(180508))
                        _fieldValues(109) = oReader.Item(Resources2.StringTable.GetString2(180512))
                        _fieldValues(110) = oReader.Item(Resources2.StringTable.GetString2(180516))
                        ' A null value is stored as False instead of DBNull.
                        _fieldValues(157) = IIf(IsDBNull(oReader.Item(Resources2.StringTable.GetString2(180520))), False, oReader.Item(Resources2.StringTable.GetString2(180524)))
                        _fieldValues(156) = oReader.Item(Resources2.StringTable.GetString2(180528))
                        _fieldValues(111) = oReader.Item(Resources2.StringTable.GetString2(180532))
                        _fieldValues(112) = oReader.Item(Resources2.StringTable.GetString2(180536))
                        _fieldValues(158) = oReader.Item(Resources2.StringTable.GetString2(180540))
                        ' On the database path slot 126 is always False, while in mode 3 it comes
                        ' from field 17 of the cell Tag.
                        _fieldValues(126) = False
                        ' The flag is inverted, so True stores 0 and anything else stores 1; the
                        ' flags below store True as 1.
                        _fieldValues(115) = IIf(oReader.Item(Resources2.StringTable.GetString2(180544)) = True, 0, 1)
                        _fieldValues(163) = oReader.Item(Resources2.StringTable.GetString2(180548))
                        ' Which rate-like column is read depends on which id slot is positive:
                        ' slot 1 fills slot 114, and otherwise slot 89 fills slot 137.
                        If Val(_fieldValues(1)) > 0 Then
                            _fieldValues(114) = oReader.Item(Resources2.StringTable.GetString2(180552))
                        ElseIf Val(_fieldValues(89)) > 0 Then
                            _fieldValues(137) = oReader.Item(Resources2.StringTable.GetString2(180556))
                        End If
                        _fieldValues(178) = oReader.Item(Resources2.StringTable.GetString2(180560))
                        _fieldValues(113) = oReader.Item(Resources2.StringTable.GetString2(180564))
                        _fieldValues(180) = IIf(oReader.Item(Resources2.StringTable.GetString2(180568)) = True, 1, 0)
                        _fieldValues(117) = oReader.Item(Resources2.StringTable.GetString2(180572))
                        _fieldValues(164) = oReader.Item(Resources2.StringTable.GetString2(180576))
                        _fieldValues(100) = oReader.Item(Resources2.StringTable.GetString2(180580))

                        ' Replaces the value obtained from the query in mode 3's setup with the
                        ' column from this row.
                        _lastVisibleRow = Val(oReader.Item(Resources2.StringTable.GetString2(180584)))
                        _fieldValues(91) = oReader.Item(Resources2.StringTable.GetString2(180588))
                        _fieldValues(211) = oReader.Item(Resources2.StringTable.GetString2(180592))
                        _fieldValues(216) = IIf(oReader.Item(Resources2.StringTable.GetString2(180596)) = True, 1, 0)
                        _fieldValues(189) = IIf(oReader.Item(Resources2.StringTable.GetString2(180600)) = True, 1, 0)
                        _fieldValues(190) = IIf(oReader.Item(Resources2.StringTable.GetString2(180604)) = True, 1, 0)
                        _fieldValues(191) = IIf(oReader.Item(Resources2.StringTable.GetString2(180608)) = True, 1, 0)
                    End While
                End With

                ' The reader must be closed before the same command and connection run the next
                ' query, because SqlClient allows one open reader per connection unless multiple
                ' active result sets are enabled.
                lCmd1 = Nothing
                oReader.Close()

                lCmd.Parameters.Clear()
                ' Slot 177 defaults to False and becomes True only in the slot 89 branch below.
                _fieldValues(177) = False

                ' A slot 1 booking hands off to LoadUnitState. A slot 89 booking runs two queries
                ' whose text embeds Val of the id, so a value of "12" is inserted as 12.
                If Val(_fieldValues(1)) > 0 Then
                    LoadUnitState()
                ElseIf Val(_fieldValues(89)) > 0 Then
                    sSTR = Resources2.StringTable.GetString2(180612) & Val(_fieldValues(89)) & Resources2.StringTable.GetString2(180616)
                    ' A count above 1 sets the flag, so "3" gives True, while "1" or an empty
                    ' result gives False.
                    If Val(DatabaseModule.QueryString(sSTR)) > 1 Then
                        _fieldValues(177) = True
                    Else
                        _fieldValues(177) = False
                    End If

                    sSTR = Resources2.StringTable.GetString2(180620) & Val(_fieldValues(89)) & Resources2.StringTable.GetString2(180624)

                    Dim lCmd2 As SqlClient.SqlCommand = lCmd
                    lCmd2.Parameters.Clear()
                    lCmd2.Connection = AppState.DbConnection
                    lCmd2.CommandText = sSTR
                    ' Only the first row is used, because the loop exits after reading it.
                    oReader = lCmd2.ExecuteReader

                    While oReader.Read
                        _fieldValues(172) = oReader.Item(Resources2.StringTable.GetString2(180628))
                        Exit While
                    End While
                    lCmd2 = Nothing
                End If
                ' On the slot 1 path this reader was already closed above.
                oReader.Close()
                lCmd.Parameters.Clear()
            ElseIf AppState.ConfigValue102 = 3 Then
                ' Mode 3 reads the booking from the active cell's Tag, a delimited string whose
                ' position 4 carries the status.
                sSTR1 = _flexGrid.Cell(_activeRow, _activeCol).Tag
                Dim sTrimmed As String = sSTR1.Trim
                ' The id and folio slots start at -1, so any that the Tag does not supply fail the
                ' later Val(...) > 0 tests.
                _fieldValues(1) = -1
                _fieldValues(89) = -1
                _fieldValues(90) = -1
                _fieldValues(2) = -1
                ' Slot 101 holds the row Tag copied earlier, and a non-positive value returns
                ' False.
                If Val(_fieldValues(101)) > 0 Then
                    ' A blank Tag or a Tag of just "4" skips loading and only hides the guest
                    ' info.
                    If Not Trim(sSTR1) = "" And Not sTrimmed = "4" Then
                        Dim lSplit As Object = Split(sSTR1, Resources2.StringTable.GetString2(180632))

                        ' The Tag must split into at least five fields; fewer make the index fail,
                        ' which lands in the general Catch.
                        If lSplit(4) >= CType(2, Enumerations.gEnumUnitStatus) Then
                            If _isProcessing Then IsRefreshNeeded = True
                            SetGuestInfoVisibility(True)

                            ' The same Tag is split again with another separator string from the
                            ' table, and the field positions below refer to this second split.
                            lSplit = Split(sSTR1, Resources2.StringTable.GetString2(180636))

                            ' Positions 0 to 22 and 26 to 29 are mapped to slots, while 23 to 25
                            ' and any later fields are ignored.
                            For lRow = 0 To UBound(lSplit)
                                Select Case lRow
                                    Case 0 'First Name
                                        _fieldValues(4) = lSplit(lRow)
                                    Case 1 'Last Name
                                        _fieldValues(6) = lSplit(lRow)
                                    Case 2
                                        sSTR = ""
                                        ' Field 2 is handled before field 4 replaces the status,
                                        ' so the status decided earlier, not the one in the Tag,
                                        ' chooses slot 1 or slot 89 here.
                                        If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                                            _fieldValues(1) = lSplit(lRow)
                                            sSTR = Resources2.StringTable.GetString2(180640)
                                        ElseIf _bookingStatus = 7 Then
                                            _fieldValues(89) = lSplit(lRow)
                                            sSTR = Resources2.StringTable.GetString2(180644)
                                        End If

                                        ' The lookup runs only for a positive id with a chosen
                                        ' query, and its result goes to slot 91.
                                        If Val(lSplit(lRow)) > 0 And Not sSTR = "" Then
                                            lParam2 = New Dictionary(Of String, String)
                                            lParam2.Clear()
                                            lParam2.Add(Resources2.StringTable.GetString2(180648), lSplit(lRow))
                                            _fieldValues(91) = DatabaseModule.ExecuteScalarString(sSTR, lParam2)
                                        End If

                                        If Val(lSplit(lRow)) > 0 Then
                                            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                                                ' The id is embedded through Val, so only its
                                                ' numeric value reaches the query text.
                                                sSTR = Resources2.StringTable.GetString2(180652) & Val(_fieldValues(1))
                                                _fieldValues(211) = Val(DatabaseModule.QueryString(sSTR))
                                            ElseIf _bookingStatus = 7 Then
                                                sSTR = Resources2.StringTable.GetString2(180656) & Val(_fieldValues(89))
                                                _fieldValues(211) = Val(DatabaseModule.QueryString(sSTR))
                                            End If
                                        End If
                                    Case 3 'Folio No.
                                        _fieldValues(2) = lSplit(lRow)
                                    Case 4 'Status
                                        ' From here on, including the follow-up query after the
                                        ' loop, the status written in the Tag governs.
                                        _bookingStatus = lSplit(lRow)
                                    Case 5 'Rate Code
                                        _fieldValues(114) = lSplit(lRow)
                                    Case 6 'Arrival Date
                                        ' A Tag status of 6 or a blank field clears the date, and
                                        ' the derived slots 166 and 161 then keep their blank
                                        ' reset values.
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(96) = ""
                                        Else
                                            _fieldValues(96) = lSplit(lRow)
                                            _fieldValues(166) = DateFormatting.FormatDateRange(lSplit(lRow), lSplit(lRow))
                                            _fieldValues(161) = DateFormatting.FormatTime(lSplit(lRow), False)
                                        End If
                                    Case 7
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(98) = ""
                                        Else
                                            _fieldValues(98) = lSplit(lRow)
                                            _fieldValues(167) = DateFormatting.FormatDateRange(lSplit(lRow), lSplit(lRow))
                                            _fieldValues(162) = DateFormatting.FormatTime(lSplit(lRow), False)
                                        End If
                                    Case 8
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(107) = 0
                                        Else
                                            _fieldValues(107) = Val(lSplit(lRow))
                                        End If
                                    Case 9
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(108) = 0
                                        Else
                                            _fieldValues(108) = Val(lSplit(lRow))
                                        End If
                                    Case 10
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(112) = 0
                                        Else
                                            ' CDbl is used here instead of Val, so non-numeric
                                            ' text throws into the general Catch rather than
                                            ' becoming 0.
                                            _fieldValues(112) = CDbl(lSplit(lRow))
                                        End If
                                    Case 11
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(109) = 0
                                        Else
                                            _fieldValues(109) = Val(lSplit(lRow))
                                        End If
                                    Case 12
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(110) = 0
                                        Else
                                            _fieldValues(110) = Val(lSplit(lRow))
                                        End If
                                    Case 13
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(113) = 0
                                        Else
                                            _fieldValues(113) = CDbl(lSplit(lRow))
                                        End If
                                    Case 14
                                        If Val(lSplit(4)) = 6 Or Trim(lSplit(lRow)) = "" Then
                                            _fieldValues(111) = 0
                                        Else
                                            _fieldValues(111) = CDbl(lSplit(lRow))
                                        End If
                                    Case 15
                                        _fieldValues(157) = lSplit(lRow)
                                    Case 16
                                        _fieldValues(156) = lSplit(lRow)
                                    Case 17
                                        _fieldValues(126) = lSplit(lRow)
                                    Case 18
                                        _fieldValues(115) = lSplit(lRow)
                                    Case 19
                                        _fieldValues(163) = lSplit(lRow)
                                    Case 20
                                        _fieldValues(164) = lSplit(lRow)
                                    Case 21
                                        _fieldValues(158) = lSplit(lRow)
                                    Case 22
                                        _fieldValues(136) = lSplit(lRow)
                                    Case 26
                                        _fieldValues(71) = lSplit(lRow)
                                    Case 27
                                        _fieldValues(72) = lSplit(lRow)
                                    Case 28
                                        _fieldValues(73) = lSplit(lRow)
                                    Case 29
                                        _fieldValues(74) = lSplit(lRow)
                                End Select
                            Next

                            ' The follow-up query is chosen by the Tag's status, and any other
                            ' status runs none.
                            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                                sSTR = Resources2.StringTable.GetString2(180660)
                            ElseIf _bookingStatus = 7 Then
                                sSTR = Resources2.StringTable.GetString2(180664)
                            End If

                            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Or _bookingStatus = 7 Then

                                Dim lCmd3 As SqlClient.SqlCommand = lCmd

                                With lCmd3
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = sSTR
                                    .Parameters.Clear()
                                    If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(180668), Val(_fieldValues(1)))
                                    ElseIf _bookingStatus = 7 Then
                                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(180672), Val(_fieldValues(89)))
                                    End If
                                    oReader = .ExecuteReader
                                End With
                                lCmd3 = Nothing

                                ' Only the first row is read, and only when the query returned
                                ' one.
                                If oReader.HasRows Then
                                    oReader.Read()
                                    _fieldValues(100) = oReader.Item(Resources2.StringTable.GetString2(180676))
                                    _fieldValues(216) = IIf(oReader.Item(Resources2.StringTable.GetString2(180680)) = True, 1, 0)
                                    _fieldValues(189) = IIf(oReader.Item(Resources2.StringTable.GetString2(180684)) = True, 1, 0)
                                    _fieldValues(190) = IIf(oReader.Item(Resources2.StringTable.GetString2(180688)) = True, 1, 0)
                                    _fieldValues(191) = IIf(oReader.Item(Resources2.StringTable.GetString2(180692)) = True, 1, 0)
                                End If
                                If Not oReader.IsClosed Then oReader.Close()
                            End If
                            ' The unit state is loaded for every Tag that passed the status test,
                            ' whatever the booking status.
                            LoadUnitState()
                        End If
                        ' Status 6 hides the guest info panel, and any other status shows it.
                        If _bookingStatus <> 6 Then
                            SetGuestInfoVisibility(True)
                        Else
                            SetGuestInfoVisibility(False)
                        End If

                        ' A selection on the grid's last edge or in its first two rows or columns
                        ' returns False, even though the slots have already been filled.
                        If _activeCol = _flexGrid.Cols Or _activeRow = _flexGrid.Rows Or _activeCol < 2 Or _activeRow < 2 Then
                            Return False
                        End If
                        If _bookingStatus = 6 Then
                            Return False
                        End If
                        ' Labels are filled only when an arrival date is present. For example,
                        ' slots 107 to 110 holding 100, 20, 5 and 0 give charges of 125, formatted
                        ' with AppState.AmountFormat.
                        If Not _bookingStatus = 6 And Not Trim(_fieldValues(96)) = "" Then

                            lFolio = Val(_fieldValues(107)) + Val(_fieldValues(108)) + Val(_fieldValues(109)) + Val(_fieldValues(110))
                            hgTapeGuestInfo.Text = _fieldValues(4) & Resources2.StringTable.GetString2(180696) & _fieldValues(6)
                            ' This requires slot 98 to hold a date as well; if it is blank, CDate
                            ' throws and the general Catch returns False.
                            lblStayPeriod.Text = CDate(_fieldValues(96)).Day & Resources2.StringTable.GetString2(180700) & Format(CDate(_fieldValues(96)), Resources2.StringTable.GetString2(180704)) & Resources2.StringTable.GetString2(180708) & CDate(_fieldValues(98)).Day & Resources2.StringTable.GetString2(180712) & Format(CDate(_fieldValues(98)), Resources2.StringTable.GetString2(180716))
                            ' Amounts are formatted with the pattern held in AppState.AmountFormat.
                            lblChargesValue.Text = Format(lFolio, AppState.AmountFormat)
                            lblDiscountValue.Text = Format(Val(_fieldValues(112)), AppState.AmountFormat)
                            lblPaymentValue.Text = Format(Val(_fieldValues(113)), AppState.AmountFormat)
                        End If
                    Else
                        ' This path hides the guest info but still continues to the end and
                        ' returns True.
                        SetGuestInfoVisibility(False)
                    End If
                Else
                    Return False
                End If
            End If

            ' _currentIndex becomes 1 for statuses 2 to 5 and 2 for status 7, and any other status
            ' leaves it unchanged.
            If _bookingStatus = 2 Or _bookingStatus = 3 Or _bookingStatus = 4 Or _bookingStatus = 5 Then
                _currentIndex = 1
            ElseIf _bookingStatus = 7 Then
                _currentIndex = 2
            End If
            _fieldValues(173) = AppState.ClientModuleId
            _fieldValues(153) = _lastVisibleRow
            _fieldValues(159) = _groupId
            Return True
        Catch zExcept As SqlException
            ' The log text includes the failing query text, ActiveDay and the display type.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180720), zExcept.Message, sSTR & Resources2.StringTable.GetString2(180724) & Erl() & Resources2.StringTable.GetString2(180728) & ActiveDay & Resources2.StringTable.GetString2(180732) & AppState.ChartDisplayType)
            Return False
        Catch zExcept As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180736), zExcept.Message, Resources2.StringTable.GetString2(180740) & Erl())
            Return False
        Finally
            ' Runs on every exit, including the early Returns, so a reader left open by any branch
            ' is closed.
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
            If Not IsNothing(lCmd) Then
                lCmd.Parameters.Clear()
                lCmd = Nothing
            End If
        End Try
    End Function

End Class
