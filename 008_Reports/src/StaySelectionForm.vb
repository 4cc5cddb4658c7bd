' Lets the user pick a guest from a grid and, if wanted, one of that guest's past stays or
' reservations, then carries the chosen rate and plan into the open reservation form.
' OpenStayPicker stores the lookup inputs and shows the form modally. frmLoad fills the guest
' grid. Each guest selection change or filter button reloads the stay history grid through
' doSelectButton. doSelect runs on a double-click, on the select button, or automatically on a
' single match; it reads the chosen details, asks for confirmation, writes the rate, logs the
' change and closes. The caller then gets the guest id as the return value and the stay, rate and
' party-size results through the accessor functions.
Imports ComponentFactory.Krypton.Toolkit

Public Class StaySelectionForm

#Region " GLOBAL VARIABLES "

    'PRIVATE VARIABLES
    Private msMyName As String = Resources2.StringTable.GetString2(198772)
    'This form's name for use with err_handler
    Private moResv As GuestGrid
    ''' <summary>
    ''' Lookup criteria from the caller, handed unchanged to GuestGrid.LoadGuestGrid.
    ''' </summary>
    Private mdicList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Guest id taken from column 1 of the selected row. OpenStayPicker returns it, so it is 0
    ''' after a cancel or when nothing was picked.
    ''' </summary>
    Private miSelectID As Integer = 0
    ''' <summary>
    ''' When this is not empty and the lookup yields exactly one guest, frmLoad selects that guest
    ''' without user input.
    ''' </summary>
    Private msWhere As String = ""
    Private mdicStays As Dictionary(Of String, String)
    ''' <summary>
    ''' Caller mode. 2 closes as soon as the guest id is read. 1 closes once the results are stored,
    ''' with no prompt and no rate update. Any other value runs the full flow.
    ''' </summary>
    Private miFromWho As Integer = 0
    ''' <summary>
    ''' Held False while frmLoad fills the guest grid, so the SelectionChanged events raised during
    ''' loading do not reload the stay history each time.
    ''' </summary>
    Private mbChkStayHistory As Boolean
    ''' <summary>
    ''' Index passed in by the caller; doSelect sends it as a query parameter in the cloud branch.
    ''' </summary>
    Private miID As Integer
    ''' <summary>
    ''' Read from AppState.MaxRetries on load and written back there after the dialog closes, so the
    ''' last filter choice carries over to the next opening.
    ''' </summary>
    Private miAllNoStay As Integer = 3          '0=AllStay, -1=NoStay, 3,5,10 num of days stay
    ''' <summary>
    ''' Result fields filled by doSelect just before it closes the form, and read by the caller
    ''' through the accessors below.
    ''' </summary>
    Private miQStayID As Integer = 0
    Private miQRateID As Integer = 0
    Private miQPartySize As Integer = 0
    ''' <summary>
    ''' Set True only after the user confirmed and the rate was written into the reservation form.
    ''' </summary>
    Private mbGuestSelected As Boolean

    ''' <summary>
    ''' Each Get/Set pair below reads or writes one result field; the values mean something only
    ''' after OpenStayPicker has returned.
    ''' </summary>
    Public Function GetResultStayId() As Integer
        Return miQStayID
    End Function
    Public Sub SetResultStayId(ByVal Value As Integer)
        miQStayID = Value
    End Sub
    Public Function GetResultStayNights() As Integer
        Return miQRateID
    End Function
    Public Sub SetResultStayNights(ByVal Value As Integer)
        miQRateID = Value
    End Sub
    Public Function GetResultSurchargeStays() As Integer
        Return miQPartySize
    End Function
    Public Sub SetResultSurchargeStays(ByVal Value As Integer)
        miQPartySize = Value
    End Sub
    Public Function GetPlanChanged() As Boolean
        Return mbGuestSelected
    End Function
    Public Sub SetPlanChanged(ByVal Value As Boolean)
        mbGuestSelected = Value
    End Sub

#End Region

#Region " MAIN "
    ''' <summary>
    ''' Stores the inputs, then blocks in ShowDialog until the form closes, so frmLoad and doSelect
    ''' run inside this call. Afterwards the filter left in miAllNoStay is saved to
    ''' AppState.MaxRetries and the guest id is returned. If an exception is caught, the function
    ''' ends without a Return and yields 0.
    ''' </summary>
    Public Function OpenStayPicker(ByVal dicFindGuest As Dictionary(Of Integer, String), ByVal iFlowFrom As Integer, _
                 Optional ByVal sWhere As String = "", Optional ByVal iSelectIdx As Integer = -1) As Integer
        Try
            mdicList = dicFindGuest             'what to lookup 
            miFromWho = iFlowFrom
            msWhere = sWhere                    'what to look for in display column for Selected
            miID = iSelectIdx
            Me.ShowDialog()
            AppState.MaxRetries = miAllNoStay
            Return miSelectID
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198928), ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' Fills dgList from mdicList and msWhere and marks in red every row whose column 26 is above
    ''' 0. On an empty result only the heading changes, showing a count of 0.
    ''' </summary>
    Private Sub doLookup()
        Try
            moResv.LoadGuestGrid(dgList, mdicList, False, -1, "", True, msWhere)
            If dgList.Rows.Count > 0 Then
                For ii As Integer = 0 To dgList.RowCount - 1
                    If dgList.Item(26, ii).Value > 0 Then
                        dgList.Rows(ii).DefaultCellStyle.ForeColor = Color.Red
                        dgList.Rows(ii).DefaultCellStyle.SelectionForeColor = Color.Red
                    End If
                Next
                ' A selected first row gives doSelectButton and doSelect a guest to read.
                dgList.Rows(0).Selected = True
            End If
            gbTop.ValuesSecondary.Heading = dgList.RowCount & Localizer.GetText(269, Resources2.StringTable.GetString2(198932))
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198936), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Swaps a placeholder token in the form caption and in the shared-stay label for
    ''' AppState.MessageTokenOne.
    ''' </summary>
    Private Sub custFormSID()
        Try
            Me.Text = Replace(Me.Text, Resources2.StringTable.GetString2(198940), AppState.MessageTokenOne)
            Me.lblSharedStay.Text = Replace(Me.lblSharedStay.Text, Resources2.StringTable.GetString2(198944), AppState.MessageTokenOne)
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198948), ex.Message, "")
        End Try
    End Sub

#End Region

#Region " EVENTS "
    ''' <summary>
    ''' Keeps the dialog in front whenever it is activated.
    ''' </summary>
    Private Sub frmActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' Releases the GuestGrid helper; frmLoad creates a new one each time the form loads.
    ''' </summary>
    Private Sub frmClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            moResv = Nothing

        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198952), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Order matters here. moResv must exist before doLookup and doSelectButton use it, and
    ''' mbChkStayHistory is False only around doLookup so grid selection events are ignored while it
    ''' loads.
    ''' </summary>
    Private Sub frmLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            moResv = New GuestGrid()
            custFormSID()
            mbChkStayHistory = False
            doLookup()
            mbChkStayHistory = True
            If dgList.Rows.Count > 0 Then dgList.Rows(0).Selected = True
            ' These Tag values are the filter codes that chkdHandler passes to doSelectButton.
            btnNoStay.Tag = -1
            btnAllStay.Tag = 0
            btn3Stay.Tag = 3
            btn5Stay.Tag = 5
            btn10Stay.Tag = 10
            ' Restores the last filter, then loads the history of the first guest and checks the
            ' matching button.
            miAllNoStay = AppState.MaxRetries
            doSelectButton(miAllNoStay)
            ' Auto-selects only when a non-empty search found exactly one guest and
            ' AppState.IsCancelled is not set; doSelect then closes the form while it is still
            ' loading.
            If msWhere <> "" And dgList.Rows.Count = 1 And Not AppState.IsCancelled Then
                doSelect(sender, e)
                Exit Sub
            End If
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198956), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Once loading is done, reloads the stay history for the newly selected guest with the current
    ''' filter.
    ''' </summary>
    Private Sub GuestGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged
        Try
            If mbChkStayHistory = False Then Exit Sub
            doSelectButton(miAllNoStay)
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(198960), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Picks the rate source in order: a selected stay history row, then the guest's own stay id in
    ''' column 24, then ids queried by guest id. It stores the results and may ask the user to apply
    ''' the rate and to update cloud records before closing. The Finally block runs after every Exit
    ''' Sub as well.
    ''' </summary>
    Private Sub doSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        Dim sPlanName As String = ""
        Dim sPlanDesc As String = ""
        Dim oLstStay As CheckInInfoLoader = New CheckInInfoLoader
        Dim sPlanTypeSelected As String = ""
        Dim sGuestInfo As String = ""
        Dim sPriceInfo As String = ""
        Dim iTMP As Integer = 0
        Dim iPartySize As Integer = 0
        Dim iRateID As Integer = 0
        Dim bStayID As Boolean = False
        Dim bNoStay As Boolean = False
        Dim iChooseStayID As Integer = -1
        Dim iStayID As Integer = 0
        Dim dicSearch As Dictionary(Of String, String) = Nothing
        Dim idx As Integer
        Dim sDate1Out As Date
        Dim sDate2Out As Date
        Dim nRate As Double
        Dim dNumNights As Double
        Dim iPartyLevelID As Integer
        Dim bAskToSave As MsgBoxResult
        Try
            If dgList.Rows.Count = 0 Then Exit Sub
            dicSearch = New Dictionary(Of String, String)
            ' Only the first selected guest row is used.
            idx = dgList.SelectedRows.Item(0).Index

            ' The cell is turned into a string and then implicitly converted to Integer.
            miSelectID = dgList.Item(1, idx).Value.ToString

            If miFromWho = 2 Then
                Me.Close()
                Exit Sub
            End If
            ' A history row counts only while the No Stay filter is off; doSelectButton also
            ' clears that selection when No Stay is chosen.
            If dgStayHistory.SelectedRows.Count > 0 And btnNoStay.Checked = ButtonCheckState.Unchecked Then
                iChooseStayID = dgStayHistory.SelectedRows.Item(0).Index
            End If

            If iChooseStayID >= 0 Then    'Stay History
                bStayID = True
                ' Column 6 equal to 1 marks a booking, read by its id in column 0 into iStayID.
                ' Any other value is taken as a reservation: its id goes to iRateID and bNoStay is
                ' set, which later selects log type 2.
                If dgStayHistory.Item(6, iChooseStayID).Value = 1 Then
                    iStayID = dgStayHistory.Item(0, iChooseStayID).Value
                    moResv.ReadBookingDetails(iStayID, sDate1Out, sDate2Out, nRate, sPlanName, sPlanDesc, _
                                         sPlanTypeSelected, iPartyLevelID)
                    bNoStay = False
                    iRateID = 0
                Else
                    bNoStay = True
                    iRateID = dgStayHistory.Item(0, iChooseStayID).Value
                    moResv.ReadReservationDetails(dgStayHistory.Item(0, iChooseStayID).Value, sDate1Out, sDate2Out, _
                                         nRate, sPlanName, sPlanDesc, sPlanTypeSelected, iPartyLevelID)
                    iStayID = 0
                End If
                sGuestInfo = Localizer.GetText(759, Resources2.StringTable.GetString2(198964)) & sPlanName & vbCr & _
                             Localizer.GetText(760, Resources2.StringTable.GetString2(198972)) & Format(sDate1Out, AppState.dateFormat) & vbCr & _
                             Localizer.GetText(761, Resources2.StringTable.GetString2(198980)) & Format(sDate2Out, AppState.dateFormat)
            ElseIf dgList.Item(24, idx).Value > 0 And btnNoStay.Checked = ButtonCheckState.Unchecked Then
                ' With no history row picked, a positive stay id in guest column 24 is used to
                ' read the booking.
                iStayID = dgList.Item(24, idx).Value
                moResv.ReadBookingDetails(dgList.Item(24, idx).Value, sDate1Out, sDate2Out, nRate, sPlanName, sPlanDesc, _
                                     sPlanTypeSelected, iPartyLevelID)
                sGuestInfo = Localizer.GetText(759, Resources2.StringTable.GetString2(198984)) & sPlanName & vbCr & _
                             Localizer.GetText(760, Resources2.StringTable.GetString2(198992)) & Format(sDate1Out, AppState.dateFormat) & vbCr & _
                             Localizer.GetText(761, Resources2.StringTable.GetString2(199000)) & Format(sDate2Out, AppState.dateFormat)
            ElseIf btnNoStay.Checked = ButtonCheckState.Unchecked AndAlso miSelectID > 0 Then
                ' On this path iRateID is still 0 from its declaration, so it is always queried by
                ' guest id; the party size is queried only when that gives 0.
                If iRateID = 0 Then iRateID = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(199004) & miSelectID & ""))
                If iPartySize = 0 And iRateID = 0 Then
                    iPartySize = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(199008) & miSelectID & ""))
                End If
                ' With cloud enabled and either id found, the user may confirm processing the
                ' records. The results are then stored and the form closes without the rate
                ' prompt.
                If AppState.IsCloudEnabled And (iPartySize > 0 Or iRateID > 0) Then
                    If dgList.Item(1, idx).Value > 0 Then
                        sGuestInfo = ""
                        sGuestInfo = Resources2.StringTable.GetString2(199012)
                        bAskToSave = zaldetiaMsgBox.Show(sGuestInfo, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                        If bAskToSave <> vbNo Then
                            oLstStay.ProcessRecords(My.Forms.ReservationForm.GetText3(), iRateID, iPartySize)
                        End If
                    End If
                    miQPartySize = iPartySize
                    miQRateID = iRateID
                    miQStayID = iStayID
                    Me.Close()
                    Exit Sub
                End If
            End If
            ' The results are stored on every path that reaches here, even if the user later
            ' declines the prompt.
            miQPartySize = iPartySize
            miQRateID = iRateID
            miQStayID = iStayID
            ' Mode 1, or no details text because no booking or reservation was read, ends here
            ' without asking.
            If miFromWho = 1 Or Trim(sGuestInfo) = "" Then
                Me.Close()
                Exit Sub
            End If
            ' Adds the plan description to the prompt text and replaces line breaks with
            ' AppState.AppName.
            If AppState.IsCodeActive Then
                sGuestInfo = sGuestInfo & Resources2.StringTable.GetString2(199016) & Localizer.GetText(762, Resources2.StringTable.GetString2(199020)) & sPlanDesc
                sGuestInfo = Replace(sGuestInfo, vbCrLf, AppState.AppName)
            End If
            If AppState.IsCodeLocked Then
                sGuestInfo = sGuestInfo & Resources2.StringTable.GetString2(199028) & AppState.ContactEmail & Resources2.StringTable.GetString2(199032) & sPlanTypeSelected & vbCrLf & _
                Localizer.GetText(763, Resources2.StringTable.GetString2(199040)) & Format(Val(nRate), AppState.AmountFormat) & vbCrLf & _
                Localizer.GetText(764, Resources2.StringTable.GetString2(199048))
            End If
            ' Exclamation icon when locked, information icon when only active. When neither flag
            ' is set there is no prompt and the answer counts as No.
            If AppState.IsCodeActive And AppState.IsCodeLocked Then
                bAskToSave = zaldetiaMsgBox.Show(sGuestInfo, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            ElseIf AppState.IsCodeActive Then
                bAskToSave = zaldetiaMsgBox.Show(sGuestInfo, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            ElseIf AppState.IsCodeLocked Then
                bAskToSave = zaldetiaMsgBox.Show(sGuestInfo, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            Else
                bAskToSave = MsgBoxResult.No
            End If

            ' Any answer other than No applies the rate. For example, nRate 80 with iTMP 3 gives
            ' 240 for txtRatePeriod.
            If bAskToSave <> vbNo Then
                dNumNights = 0
                If sPlanTypeSelected <> "" Then
                    My.Forms.ReservationForm.cboPlanType.Text = sPlanTypeSelected
                End If
                ' Rate events are on while the raw total is written and off while the formatted
                ' text replaces it, so reformatting does not fire them again. They are switched
                ' back on afterwards.
                My.Forms.ReservationForm.EnableRateEvents(True)
                dNumNights = oLstStay.ComputeRoundedAmount(My.Forms.ReservationForm.cboPlanType.SelectedValue)

                ' iTMP comes from the last business date and the value ComputeRoundedAmount
                ' returns for the selected plan type; nRate is multiplied by it.
                iTMP = SalesHelpers.ResolveDateRangeDays(AppState.LastBusinessDate, dNumNights)
                nRate = nRate * iTMP
                My.Forms.ReservationForm.txtRatePeriod.Text = nRate
                My.Forms.ReservationForm.EnableRateEvents(False)

                My.Forms.ReservationForm.txtRatePeriod.Text = Format(nRate, AppState.AmountFormat)
                My.Forms.ReservationForm.EnableRateEvents(True)
                mbGuestSelected = True
                moResv.WriteAuditLog(nRate, iPartyLevelID, My.Forms.ReservationForm.GetText3())
            End If
            ' Second cloud prompt: remove, notify and save the reservation's records, then log and
            ' sync them.
            If AppState.IsCloudEnabled Then
                If dgList.Item(1, idx).Value > 0 Then
                    sGuestInfo = ""
                    sGuestInfo = Resources2.StringTable.GetString2(199052)
                    bAskToSave = zaldetiaMsgBox.Show(sGuestInfo, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    If bAskToSave <> vbNo Then
                        oLstStay.RemoveRecord(My.Forms.ReservationForm.GetText3())
                        oLstStay.SendNotice(My.Forms.ReservationForm.GetText3())
                        oLstStay.SaveRecord(My.Forms.ReservationForm.GetText3())

                        ' Log type 1 with the id in guest column 24 when neither a stay id nor a
                        ' rate id was found. Type 1 with iStayID for a booking, type 2 with
                        ' iRateID for a reservation.
                        If iStayID <= 0 And iRateID <= 0 Then
                            oLstStay.WriteLogEntry(1, dgList.Item(24, idx).Value, My.Forms.ReservationForm.GetText3())
                            oLstStay.SyncItems(dgList.Item(24, idx).Value, My.Forms.ReservationForm.GetText3(), 1)
                            oLstStay.WriteStatusLog(1, Val(dgList.Item(24, idx).Value), My.Forms.ReservationForm.GetText3())
                        Else
                            If Not bNoStay Then
                                oLstStay.WriteLogEntry(1, iStayID, My.Forms.ReservationForm.GetText3())
                                oLstStay.SyncItems(iStayID, My.Forms.ReservationForm.GetText3(), 1)
                                oLstStay.WriteStatusLog(1, iStayID, My.Forms.ReservationForm.GetText3())
                            Else
                                oLstStay.WriteLogEntry(2, iRateID, My.Forms.ReservationForm.GetText3())
                                oLstStay.SyncItems(iRateID, My.Forms.ReservationForm.GetText3(), 2)
                                oLstStay.WriteStatusLog(2, iRateID, My.Forms.ReservationForm.GetText3())
                            End If
                        End If

                        ' Runs a parameterised command keyed by miID and the reservation form's
                        ' text value.
                        sPriceInfo = Resources2.StringTable.GetString2(199056)
                        dicSearch.Clear()
                        dicSearch.Add(Resources2.StringTable.GetString2(199060), miID)
                        dicSearch.Add(Resources2.StringTable.GetString2(199064), My.Forms.ReservationForm.GetText3())

                        DatabaseModule.ExecuteNonQueryWithParameters(sPriceInfo, dicSearch)
                    End If
                End If
            End If
            Me.Close()
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199068), ex.Message, "")
            Exit Sub
        Finally
            oLstStay = Nothing
            dicSearch = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Zeroing miSelectID makes OpenStayPicker return 0, so the caller sees a cancel.
    ''' </summary>
    Private Sub doCancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            miSelectID = 0
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199072), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Unchecks all five filter buttons, records the choice, reloads dgStayHistory for the selected
    ''' guest, then checks the button for that code. A code other than -1, 0, 3, 5 or 10 leaves
    ''' every button unchecked.
    ''' </summary>
    Private Sub doSelectButton(ByVal iChoice As Integer)
        Dim idx As Integer
        Try
            btnNoStay.Checked = ButtonCheckState.Unchecked
            btnAllStay.Checked = ButtonCheckState.Unchecked
            btn3Stay.Checked = ButtonCheckState.Unchecked
            btn5Stay.Checked = ButtonCheckState.Unchecked
            btn10Stay.Checked = ButtonCheckState.Unchecked
            miAllNoStay = iChoice

            If dgList.SelectedRows.Count > 0 Then
                idx = dgList.SelectedRows.Item(0).Index
                ' The guest id in column 1 and the filter code decide which history rows
                ' LoadRoomStatusGrid shows.
                moResv.LoadRoomStatusGrid(dgList.Item(1, idx).Value.ToString, iChoice, dgStayHistory)
            End If

            Select Case miAllNoStay
                Case 0
                    btnAllStay.Checked = ButtonCheckState.Checked
                Case -1
                    btnNoStay.Checked = ButtonCheckState.Checked
                    ' Clearing the history selection for No Stay makes doSelect skip the history
                    ' path.
                    If dgStayHistory.SelectedRows.Count > 0 Then
                        dgStayHistory.SelectedRows.Item(0).Selected = False
                    End If
                Case 3
                    btn3Stay.Checked = ButtonCheckState.Checked
                Case 5
                    btn5Stay.Checked = ButtonCheckState.Checked
                Case 10
                    btn10Stay.Checked = ButtonCheckState.Checked
            End Select
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199076), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs doSelect only when the guest grid has rows.
    ''' </summary>
    Private Sub CheckedHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            If dgList.RowCount > 0 Then doSelect(sender, e)
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199080), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' After each sort, reapplies the same red marking rule that doLookup uses.
    ''' </summary>
    Private Sub dgSorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            For iii As Integer = 0 To dgList.RowCount - 1
                If dgList.Item(26, iii).Value > 0 Then
                    dgList.Rows(iii).DefaultCellStyle.ForeColor = Color.Red
                    dgList.Rows(iii).DefaultCellStyle.SelectionForeColor = Color.Red
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199084), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shared by all five filter buttons; the late-bound sender.Tag carries the code set in
    ''' frmLoad.
    ''' </summary>
    Private Sub chkdHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNoStay.Click, btn10Stay.Click, btn5Stay.Click, btn3Stay.Click, btnAllStay.Click
        Try
            doSelectButton(sender.Tag)
        Catch ex As Exception
            AppState.HandleError(msMyName & Resources2.StringTable.GetString2(199092), ex.Message, sender.Tag)
        End Try
    End Sub
#End Region


End Class
