' Handles grid events for the tape chart form. A cell double-click checks the chosen row against
' report totals, unit status and a record lookup, then passes values to the reservation form and
' reapplies the floor selection. A column-count refresh and a header click each store grid
' positions. Every handler reads the sender through late-bound CallByName calls whose member names
' come from the string table, so the sender's concrete type is not fixed here. Form fields such as
' ActiveDay, _groupId, _bookingStatus, _columnIndex and _buildingCount carry values to the rest of
' the form.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits KryptonForm

#Region "Declarations"

#End Region

#Region "Choose Data"
    ''' <summary>
    ''' Runs on a double-click. A nonzero ilTaxRow leads into the main path, and a zero one only
    ''' shows an information message. Inside the main path, the reservation hand-off happens only
    ''' when AppState.IsPrinterReady is set and column 33 of the row holds a positive number.
    ''' </summary>
    Private Sub OnCellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'When click on empty row then return
        If e.RowIndex = -1 Then Exit Sub

        Dim sMessage As String = ""
        Dim ilRow As Integer = 0
        Dim ilTaxRow As Integer = 0
        Dim ilBuildingID As Integer = 0

        Dim slBuilding As String = ""

        Dim ilGuestKey As Integer
        Dim ilStatus As Integer
        Dim ilResult As Integer
        Dim slText As String

        Try

            ' When this sender property reads zero, the handler stops silently before anything is
            ' read or changed.
            If CallByName(sender, Resources2.StringTable.GetString2(175152), CallType.Get) = 0 Then Exit Sub

            ilTaxRow = CInt(CallByName(sender, Resources2.StringTable.GetString2(175156), CallType.Get))
            ' The CInt conversion needs a convertible tsBuilding.Tag; otherwise the exception goes
            ' to the Catch below.
            ilBuildingID = CInt(tsBuilding.Tag)
            If ilTaxRow <> 0 Then
                Dim slFirst As String
                Dim slSecond As String

                ilRow = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175160), CallType.Get), Resources2.StringTable.GetString2(175164), CallType.Get))
                slBuilding = CallByName(CallByName(sender, Resources2.StringTable.GetString2(175168), CallType.Get, Resources2.StringTable.GetString2(175172), ilRow), Resources2.StringTable.GetString2(175176), CallType.Get).ToString
                ' ActiveDay is taken from column 2 of the chosen row and written back to the
                ' sender on the next line.
                ActiveDay = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175180), CallType.Get, 2, ilRow), Resources2.StringTable.GetString2(175184), CallType.Get))
                CallByName(CallByName(sender, Resources2.StringTable.GetString2(175188), CallType.Get), Resources2.StringTable.GetString2(175192), CallType.Let, ActiveDay)
                ' Reset here so a group id from an earlier click never survives when the printer
                ' branch or the column 33 check is skipped.
                _groupId = 0

                If AppState.IsPrinterReady Then
                    ' Val turns blank or non-numeric text into 0, so such a cell skips the
                    ' hand-off. For example "12" gives 12 and continues, while "" gives 0 and
                    ' skips.
                    If Val(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175196), CallType.Get, 33, ilRow), Resources2.StringTable.GetString2(175200), CallType.Get)) > 0 Then
                        _groupId = CInt(Val(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175204), CallType.Get, 33, ilRow), Resources2.StringTable.GetString2(175208), CallType.Get)))
                        ActiveDay = CInt(Val(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175212), CallType.Get, 2, ilRow), Resources2.StringTable.GetString2(175216), CallType.Get)))

                        slText = ""
                        ' With selector 2, QueryReportTotal returns a code. Code 6 and code 9 each
                        ' show a localized message with placeholders replaced, then end the
                        ' handler.
                        ilResult = QueryReportTotal(_groupId, 2)
                        If ilResult = 6 Then
                            slText = Localizer.GetMessage(1026, Resources2.StringTable.GetString2(175220))
                            slText = Replace(slText, Resources2.StringTable.GetString2(175224), LCase(AppState.PrinterQueue))
                            slText = Replace(slText, Resources2.StringTable.GetString2(175228), AppState.ContactState)
                            zaldetiaMsgBox.Show(slText, AppState.AppTitle, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If ilResult = 9 Then
                            slText = Localizer.GetMessage(1022, Resources2.StringTable.GetString2(175232))
                            slText = Replace(slText, Resources2.StringTable.GetString2(175236), LCase(AppState.PrinterQueue))
                            zaldetiaMsgBox.Show(slText, AppState.AppTitle, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        ' Only status 0 or 1 needs the booking check, and it must yield exactly 1
                        ' or the handler stops without a message. Other statuses go straight to
                        ' the guest lookup.
                        ilStatus = GetUnitStatus(ActiveDay)
                        If ilStatus = 0 Or ilStatus = 1 Then
                            _bookingStatus = QueryReportValue(ActiveDay, 2)
                            If _bookingStatus <> 1 Then Exit Sub
                        End If

                        ' Selector 1 gives the guest key. When FindMatchingRecord reports a match
                        ' for it, a message is shown and the hand-off does not happen.
                        ilGuestKey = QueryReportTotal(_groupId, 1)
                        slFirst = ""
                        slSecond = ""
                        If AppState.FindMatchingRecord(-1, -1, -1, -1, -1, "", ilGuestKey, slFirst, slSecond) Then
                            zaldetiaMsgBox.Show(Localizer.GetMessage(975, Resources2.StringTable.GetString2(175240)).Replace(Resources2.StringTable.GetString2(175244), AppState.PrinterQueue), AppState.AppTitle, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        ' The default ReservationForm instance receives the column 33 value, a
                        ' True flag and ActiveDay. ActiveDay is then pushed back to the sender.
                        My.Forms.ReservationForm.SetInt2(CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(175248), CallType.Get, 33, ilRow), Resources2.StringTable.GetString2(175252), CallType.Get)))
                        My.Forms.ReservationForm.SetFlag1(True)
                        My.Forms.ReservationForm.SetInt1(ActiveDay)
                        CallByName(CallByName(sender, Resources2.StringTable.GetString2(175256), CallType.Get), Resources2.StringTable.GetString2(175260), CallType.Let, ActiveDay)
                    End If
                End If

                ' Reached on every nonzero-ilTaxRow path that did not exit early, whether or not
                ' the printer branch ran.
                ApplyFloorSelection(CallByName(sender, Resources2.StringTable.GetString2(175264), CallType.Get), e)
                ' The floor grid is refreshed only for a positive _flashStep.
                If _flashStep > 0 Then
                    RefreshFloorGrid(_flashStep)
                End If
                SalesHelpers.SelectRowAndCell(sender, ilRow)
            Else
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(175268), AppState.AppTitle, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any failure in the handler is reported with _errorPrefix and the exception message
            ' instead of propagating.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175272), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Stores a count and a text column's index from the sender. When AppState.IconIndex is 15 or
    ''' more, each item in a sender collection is set to IconIndex + 10 (15 gives 25). An empty
    ''' collection runs no loop passes.
    ''' </summary>
    Private Sub RefreshColumnNumbers(ByVal sender As Object, ByVal e As EventArgs)
        _buildingCount = CInt(CallByName(sender, Resources2.StringTable.GetString2(175276), CallType.Get))
        Dim column As DataGridViewTextBoxColumn = CType(CallByName(sender, Resources2.StringTable.GetString2(175280), CallType.Get), DataGridViewTextBoxColumn)
        _columnIndex = column.Index

        If AppState.IconIndex >= 15 Then
            For ilIndex As Integer = 0 To CallByName(CallByName(sender, Resources2.StringTable.GetString2(175284), CallType.Get), Resources2.StringTable.GetString2(175288), CallType.Get) - 1
                CallByName(CallByName(sender, Resources2.StringTable.GetString2(175292), CallType.Get, ilIndex), Resources2.StringTable.GetString2(175296), CallType.Let, AppState.IconIndex + 10)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Ignores clicks on column 0, on column 1 when any of four AppState flags is set, and all
    ''' clicks while the printer is ready. Otherwise it stores the clicked row and column in
    ''' AppState, then reloads the unit grid.
    ''' </summary>
    Private Sub OnColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        Try
            If e.ColumnIndex = 0 Then Exit Sub

            If AppState.IsCodeVisible Or AppState.IsCodeValid Or AppState.IsContactActive Or AppState.IsContactPending Then
                If e.ColumnIndex = 1 Then Exit Sub
            End If

            If AppState.IsPrinterReady = True Then Exit Sub

            'Assign row and column user has clicked
            AppState.ClickedRow = CInt(CallByName(sender, Resources2.StringTable.GetString2(175300), CallType.Get))
            AppState.ClickedColumn = e.ColumnIndex

            LoadUnitGrid()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(175304), ex.Message, "")
        End Try

    End Sub
#End Region

End Class
