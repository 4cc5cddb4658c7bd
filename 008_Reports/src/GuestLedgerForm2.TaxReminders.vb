' Handles clicks on the guest ledger grids, hands the chosen record's ids to the shared
' TapeChartForm instance and then rebuilds the grids. It also keeps the backup option controls
' consistent and writes tax entries for a given date. In the click handlers, the row index comes
' from the sender by late binding, and the selected tab decides where each id comes from. The ids
' are pushed into TapeChartForm through its setters before ApplyFloorSelection runs, and then the
' grid layouts are reapplied and the clicked row is selected again. ProcessTaxReminders crosses
' every row of an outer reader with a table of tax rows and picks an insert or update statement
' per pair by tax frequency; LogSessionEvent writes a single statement for AppState.ReferenceDate.
Imports ELTETIX.Libraries.Enumerations
Imports ELTETIX.Libraries.Info
Imports ELTETIX.Libraries.Delegates
Imports SigPlusNET
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Partial Public Class GuestLedgerForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "GO Button "

    ''' <summary>
    ''' Works out the line, guest, unit and extra ids for the clicked row, using the current tab to
    ''' decide whether they come from grid cells or database lookups. It feeds them to TapeChartForm
    ''' and then refreshes every ledger grid.
    ''' </summary>
    Private Sub HandleGuestLedgerCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        ' The -1 defaults are what reach the TapeChartForm setters for any id a tab does not fill.
        ' For example, tab 3 never sets newID, and tab 6 never sets tmpID.
        Dim newID As Integer = -1
        Dim i As Integer
        Dim spID As Integer = -1
        Dim tmpID As Integer = -1
        Dim lineID As Integer
        Dim tmpDelID As Integer
        Dim msg As String

        Try

            ' Reads an indexed property of the sender and then a property of that result by late
            ' binding, giving the clicked row index. The same index is used later to select the
            ' row again.
            i = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191604), CallType.Get, 0), Resources2.StringTable.GetString2(191608), CallType.Get))

            ' Tabs 4 and 5 and any index above 6 match no case, so lineID stays 0 and spID and
            ' tmpID stay -1 when they are passed on.
            Select Case tbGuestLedger.SelectedIndex
                Case 0, 1
                    ' The cell value is appended directly to the query text. Val turns an empty or
                    ' non-numeric result into 0 rather than throwing.
                    lineID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191612) & CallByName(CallByName(sender, Resources2.StringTable.GetString2(191616), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191620), CallType.Get) & "")))
                    newID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191624), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191628), CallType.Get))
                    spID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191632) & newID)))
                    ' The second lookup runs only for a positive spID; otherwise tmpID keeps -1.
                    If spID > 0 Then
                        tmpID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191636) & newID)))
                    End If

                Case 2
                    lineID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191640) & CallByName(CallByName(sender, Resources2.StringTable.GetString2(191644), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191648), CallType.Get) & "")))
                    newID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191652), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191656), CallType.Get))
                    ' The stored procedure is given the line id and -1, and the id it returns must
                    ' match the row's guest id. On a mismatch, a message is shown and the handler
                    ' returns before TapeChartForm or the grids are touched, whichever button is
                    ' pressed.
                    tmpDelID = DatabaseModule.ExecuteStoredProcedure(lineID, -1)
                    If newID <> tmpDelID Then
                        msg = ""
                        msg = Resources2.StringTable.GetString2(191660)
                        msg += Resources2.StringTable.GetString2(191664)
                        ' The message text is built from two table strings, then three
                        ' placeholders are swapped for the application name and two message
                        ' tokens.
                        msg = msg.Replace(Resources2.StringTable.GetString2(191668), AppState.AppName)
                        msg = msg.Replace(Resources2.StringTable.GetString2(191672), AppState.MessageTokenOne)
                        msg = msg.Replace(Resources2.StringTable.GetString2(191676), AppState.MessageTokenTwo)
                        zaldetiaMsgBox.Show(msg, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    spID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191680) & newID)))
                    If spID > 0 Then
                        tmpID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191684) & newID)))
                    End If

                ' On this tab, spID comes straight from the grid and newID stays -1. tmpID is
                ' always looked up, even when spID is 0 or negative.
                Case 3
                    lineID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191688) & CallByName(CallByName(sender, Resources2.StringTable.GetString2(191692), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191696), CallType.Get) & "")))
                    spID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191700), CallType.Get, GuestSearchType.Id, i), Resources2.StringTable.GetString2(191704), CallType.Get))
                    tmpID = CInt(Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191708) & spID)))

                ' This tab takes all three ids from grid columns chosen by GuestListColumn, with
                ' no database queries; tmpID stays -1.
                Case 6
                    lineID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191712), CallType.Get, GuestListColumn.ReservationId, i), Resources2.StringTable.GetString2(191716), CallType.Get))
                    newID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191720), CallType.Get, GuestListColumn.GuestId, i), Resources2.StringTable.GetString2(191724), CallType.Get))
                    spID = CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(191728), CallType.Get, GuestListColumn.UnitId, i), Resources2.StringTable.GetString2(191732), CallType.Get))

            End Select

            ' Writes the line id back onto the sender through a late-bound property before the
            ' sender is passed to TapeChartForm.
            CallByName(sender, Resources2.StringTable.GetString2(191736), CallType.Let, lineID)

            ' All setters and Tag are assigned before ApplyFloorSelection is called with the
            ' original sender and event arguments.
            With My.Forms.TapeChartForm
                .SetPageSize(spID)
                .SetColumnCount(tmpID)
                .SetTimeoutSeconds(-1)
                .Tag = lineID
                .ApplyFloorSelection(sender, e)
            End With
            ' Assigning Nothing to the My.Forms default instance disposes it, so the next access
            ' creates a fresh form and no values carry over to the next click.
            My.Forms.TapeChartForm = Nothing

            ' Reapplies the layout to all five grids, numbered 0 to 4, for the selected building.
            ' If CInt on SelectedValue fails, control goes to the Catch below.
            Call SalesHelpers.ApplyGridLayout(dgInHouse, 0, CInt(cboBuildingName.SelectedValue), Me.Name)
            Call SalesHelpers.ApplyGridLayout(dgToChkOut, 1, CInt(cboBuildingName.SelectedValue), Me.Name)
            Call SalesHelpers.ApplyGridLayout(dgCheckedOut, 2, CInt(cboBuildingName.SelectedValue), Me.Name)
            Call SalesHelpers.ApplyGridLayout(dgRes, 3, CInt(cboBuildingName.SelectedValue), Me.Name)
            Call SalesHelpers.ApplyGridLayout(dgBooking, 4, CInt(cboBuildingName.SelectedValue), Me.Name)

            ' Clears the select-all box before the change-unit list is reloaded and matching rooms
            ' are highlighted for the building.
            chkAllChangeUnit.Checked = False
            Call LoadChangeUnits()
            Call HighlightMatchingRooms(CInt(Me.cboBuildingName.SelectedValue))

            ' Selects the clicked row again on the sender grid after the reload.
            Call SalesHelpers.SelectRowAndCell(sender, i)
            Call UpdateTabTitles()

            AppState.SearchText = ""

        Catch ex As Exception
            ' Errors are reported with the form caption plus a table string and only the exception
            ' message; nothing is retried.
            Call AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(191740), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' On a double-click in the booking grid, sends the booking's id to TapeChartForm and refreshes
    ''' only the booking and reservation grids.
    ''' </summary>
    Private Sub HandleBookingRowSelected(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgBooking.CellDoubleClick

        Dim newID As Integer
        Dim i As Integer
        Dim RowIndex As Integer
        Dim RowCount As Integer

        Try

            RowCount = dgBooking.RowCount
            ' An empty grid ends the handler before SelectedRows(0) is read.
            If RowCount = 0 Then Exit Sub

            AppState.ActiveRequestCount = 7
            RowIndex = dgBooking.SelectedRows(0).Index
            newID = dgBooking.Item(0, RowIndex).Value
            ' The first-column value is used both as the id and as the key of a lookup. Val gives
            ' 0 when the lookup returns nothing numeric.
            i = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(191744) & dgBooking.Item(0, RowIndex).Value & ""))

            ' Unlike the cell-click handler, the id goes to SetColumnCount, page size and timeout
            ' are -1, the looked-up value goes to SetMaxRetries, and the sender property is set to
            ' -1. The form instance is not reset afterwards.
            My.Forms.TapeChartForm.SetColumnCount(newID)
            My.Forms.TapeChartForm.SetPageSize(-1)
            My.Forms.TapeChartForm.SetTimeoutSeconds(-1)
            My.Forms.TapeChartForm.SetMaxRetries(i)
            CallByName(sender, Resources2.StringTable.GetString2(191748), CallType.Let, -1)

            Call My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            Call SalesHelpers.ApplyGridLayout(dgBooking, 4, CInt(Me.cboBuildingName.SelectedValue), Me.Name)
            ' SelectedValue is passed here without CInt and relies on implicit conversion.
            Call SalesHelpers.ApplyGridLayout(dgRes, 3, cboBuildingName.SelectedValue, Me.Name)

            ' Selects the double-clicked row again after the layouts are reapplied.
            Call SalesHelpers.SelectRowAndCell(dgBooking, RowIndex)
            Call UpdateTabTitles()

        Catch ex As Exception
            Call AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(191752), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the automatic-backup box, the path box and the browse button in step with the
    ''' upload-backup option.
    ''' </summary>
    Private Sub UpdateBackupControls(ByVal sender As Object, ByVal e As EventArgs) Handles chkUploadBackup.CheckedChanged

        Try
            ' Turning upload on forces automatic backup on and locks it, together with the path
            ' and browse controls, so those settings cannot change while upload is selected.
            If chkUploadBackup.CheckState = CheckState.Checked Then
                If chkAutomaticBackup.CheckState = CheckState.Unchecked Then chkAutomaticBackup.Checked = True
                chkAutomaticBackup.Enabled = False
                txtPath.Enabled = False
                btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False

            Else
                ' Turning upload off clears automatic backup only when the scanner is not
                ' registered; the controls are enabled again in both cases.
                If AppState.IsScannerRegistered = False And chkAutomaticBackup.CheckState = CheckState.Checked Then chkAutomaticBackup.Checked = False
                chkAutomaticBackup.Enabled = True
                txtPath.Enabled = True
                btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True

            End If
        Catch ex As Exception
            Call AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(191756), ex.Message, "")
        End Try

    End Sub

#End Region


#Region "ITEM AUTO NOTIFICATION"

    ''' <summary>
    ''' For each row of the outer query, processes every taxing row valid on pDate. Where the lookup
    ''' built from the pair has rows, it runs an insert or update chosen by tax frequency; if any
    ''' weekly row was handled, a single closing statement runs at the end.
    ''' </summary>
    Private Sub ProcessTaxReminders(ByVal pDate As Date)

        ' The handles are declared outside Try so that Finally can close the reader after an
        ' error.
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim adp As SqlClient.SqlDataAdapter = Nothing
        Dim dt As DataTable
        Dim upsert As System.Collections.Generic.Dictionary(Of String, String)
        Dim strSQL As String = ""
        Dim boolFlag As Boolean = False

        Try
            upsert = New System.Collections.Generic.Dictionary(Of String, String)

            strSQL = Resources2.StringTable.GetString2(191760)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                reader = .ExecuteReader
            End With

            If reader.HasRows Then

                While reader.Read

                    ' The tax-row query and its parameters do not depend on the reader row, so the
                    ' same table is fetched again for each outer row.
                    strSQL = Resources2.StringTable.GetString2(191764)
                    dt = New DataTable
                    adp = New SqlClient.SqlDataAdapter
                    With adp
                        .SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
                        With .SelectCommand.Parameters
                            .Clear()
                            ' The date parameter uses the same FormatDate flags as every other
                            ' date written in this method, and the type filter is Taxing.
                            .AddWithValue(Resources2.StringTable.GetString2(191768), DateFormatting.FormatDate(CStr(pDate), False, True, True))
                            .AddWithValue(Resources2.StringTable.GetString2(191772), gEnumTaxType.Taxing)
                        End With
                    End With
                    adp.Fill(dt)

                    For r = 0 To dt.Rows.Count - 1

                        ' The lookup text joins a column of the reader row with a column of the
                        ' tax row. It serves both as an existence test and as the value that picks
                        ' the statement.
                        strSQL = Resources2.StringTable.GetString2(191776) & reader(Resources2.StringTable.GetString2(191780)) & Resources2.StringTable.GetString2(191784) & Resources2.StringTable.GetString2(191788) & dt.Rows(r).Item(Resources2.StringTable.GetString2(191792))

                        ' Pairs whose lookup returns no rows are skipped without writing anything.
                        If DatabaseModule.QueryHasRows(strSQL) Then

                            If dt.Rows(r).Item(Resources2.StringTable.GetString2(191796)) = gEnumTaxFrequency.Daily Then
                                ' And binds tighter than Or, so a True lookup result alone picks
                                ' the first statement; otherwise both the day-count test and the
                                ' positive-value test must pass. For example, a reader date of day
                                ' 1 and a pDate of day 4 give 3 days, which passes a threshold of
                                ' 3 but fails a threshold of 5.
                                If DatabaseModule.QueryString(strSQL) = True Or _
                                    DateDiff(DateInterval.Day, CDate(reader(Resources2.StringTable.GetString2(191800))).Date, pDate) >= Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191804))) And _
                                    Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191808)) > 0) Then
                                    strSQL = Resources2.StringTable.GetString2(191812)
                                Else
                                    strSQL = Resources2.StringTable.GetString2(191816)
                                End If

                                ' The shared dictionary is cleared before each set of four
                                ' parameters, because Add throws when a key already exists.
                                upsert.Clear()
                                upsert.Add(Resources2.StringTable.GetString2(191820), Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191824))))
                                upsert.Add(Resources2.StringTable.GetString2(191828), DateFormatting.FormatDate(CStr(pDate), False, True, True))
                                upsert.Add(Resources2.StringTable.GetString2(191832), reader(Resources2.StringTable.GetString2(191836)))
                                upsert.Add(Resources2.StringTable.GetString2(191840), dt.Rows(r).Item(Resources2.StringTable.GetString2(191844)))
                                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, upsert)

                            ElseIf dt.Rows(r).Item(Resources2.StringTable.GetString2(191848)) = gEnumTaxFrequency.Weekly Then
                                ' Set for every weekly row that reaches here, whichever statement
                                ' runs, so the closing statement after the loop runs once per
                                ' call.
                                boolFlag = True

                                If DatabaseModule.QueryString(strSQL) = True Or _
                                    DateDiff(DateInterval.Day, CDate(reader(Resources2.StringTable.GetString2(191852))).Date, pDate) >= Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191856))) And _
                                    Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191860)) > 0) Then
                                    strSQL = Resources2.StringTable.GetString2(191864)
                                Else
                                    strSQL = Resources2.StringTable.GetString2(191868)
                                End If

                                upsert.Clear()
                                upsert.Add(Resources2.StringTable.GetString2(191872), Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191876))))
                                upsert.Add(Resources2.StringTable.GetString2(191880), DateFormatting.FormatDate(CStr(pDate), False, True, True))
                                upsert.Add(Resources2.StringTable.GetString2(191884), reader(Resources2.StringTable.GetString2(191888)))
                                upsert.Add(Resources2.StringTable.GetString2(191892), dt.Rows(r).Item(Resources2.StringTable.GetString2(191896)))
                                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, upsert)

                            ElseIf dt.Rows(r).Item(Resources2.StringTable.GetString2(191900)) = gEnumTaxFrequency.CustomisableDays Then
                                ' Custom-day rows are written only when the reader date equals
                                ' pDate. Both are compared as formatted date strings, so the time
                                ' part is ignored and no day count applies.
                                If DateFormatting.FormatDate(CStr(CDate(reader(Resources2.StringTable.GetString2(191904))).Date), False, True, True) = DateFormatting.FormatDate(CStr(pDate), False, True, True) Then
                                    If DatabaseModule.QueryString(strSQL) = True Then
                                        strSQL = Resources2.StringTable.GetString2(191908)
                                    Else
                                        strSQL = Resources2.StringTable.GetString2(191912)
                                    End If

                                    upsert.Clear()
                                    upsert.Add(Resources2.StringTable.GetString2(191916), Val(dt.Rows(r).Item(Resources2.StringTable.GetString2(191920))))
                                    upsert.Add(Resources2.StringTable.GetString2(191924), DateFormatting.FormatDate(CStr(pDate), False, True, True))
                                    upsert.Add(Resources2.StringTable.GetString2(191928), reader(Resources2.StringTable.GetString2(191932)))
                                    upsert.Add(Resources2.StringTable.GetString2(191936), dt.Rows(r).Item(Resources2.StringTable.GetString2(191940)))
                                    DatabaseModule.ExecuteNonQueryWithParameters(strSQL, upsert)

                                End If
                            End If

                        End If

                    Next

                End While
            End If

            ' The reader is closed before the closing statement runs. The second Close in Finally
            ' is harmless on an already-closed reader.
            reader.Close()
            If boolFlag = True Then
                strSQL = Resources2.StringTable.GetString2(191944)
                upsert.Clear()
                upsert.Add(Resources2.StringTable.GetString2(191948), DateFormatting.FormatDate(CStr(pDate), False, True, True))
                DatabaseModule.ExecuteNonQueryWithParameters(strSQL, upsert)
            End If

        Catch ex As Exception
            ' Any exception stops the remaining rows, and statements already executed are not
            ' undone here.
            Call AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(191952), ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            reader = Nothing
            cmd = Nothing
            upsert = Nothing
            If adp IsNot Nothing Then
                adp = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes one parameterized statement keyed by AppState.ReferenceDate, formatted like the tax
    ''' dates. Its error report carries ex.ToString, the full exception text, instead of only the
    ''' message.
    ''' </summary>
    Private Sub LogSessionEvent()

        Dim upsert As System.Collections.Generic.Dictionary(Of String, String)
        Dim strSQL As String = ""

        Try
            upsert = New System.Collections.Generic.Dictionary(Of String, String)

            strSQL = Resources2.StringTable.GetString2(191956)
            upsert.Clear()
            upsert.Add(Resources2.StringTable.GetString2(191960), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            DatabaseModule.ExecuteNonQueryWithParameters(strSQL, upsert)

        Catch ex As Exception
            Call AppState.HandleError(_errorCaption + Resources2.StringTable.GetString2(191964), ex.ToString, "")
        Finally
            upsert = Nothing
        End Try

    End Sub

#End Region

End Class
