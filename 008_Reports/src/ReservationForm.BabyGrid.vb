' Saves the baby grid's edits straight to the database and sets up the editor controls for the
' mother grid of ReservationForm. InitializeComboBoxes fills the editor lists while
' AppState.SuppressEvents is set, so handlers that test that flag, such as
' cboBabyNames_SelectedIndexChanged, stay idle during the fill. SaveBabyCellData runs when a
' baby-grid cell is left and acts only on column 2. Rows 3, 4 and 9 run their own statements,
' while most other rows only pick a column name that a shared update statement then writes.
' ShowEditorForRow hides every overlay editor, then places one over the value cell of the
' mother-grid row just entered.
Option Explicit On
Imports ComponentFactory.Krypton.Toolkit
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports ComponentFactory.Krypton.Ribbon
Imports CrystalDecisions.CrystalReports.Engine
Imports Resources2
Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' Fills the delivery, feeding and blood-group combo boxes from StringTable, then calls
    ''' PopulateSectList, all while event suppression is on.
    ''' </summary>
    Private Sub InitializeComboBoxes()
        Try
            ' Set before any Items.Add or SelectedIndex change, so SelectedIndexChanged handlers
            ' that check the flag return early instead of reacting to a half-filled list.
            AppState.SuppressEvents = True
            With cboTypeOfDelivery
                .Items.Add(StringTable.GetString2(212012))
                .Items.Add(StringTable.GetString2(212016))
                .Items.Add(StringTable.GetString2(212020))
                ' Each list starts on its first entry, so a combo never shows an empty selection
                ' before the grid text is copied into it.
                .SelectedIndex = 0
            End With
            With cboTypeofFeeding
                .Items.Add(StringTable.GetString2(212024))
                .Items.Add(StringTable.GetString2(212028))
                .Items.Add(StringTable.GetString2(212032))
                .Items.Add(StringTable.GetString2(212036))
                .SelectedIndex = 0
            End With
            With cboBloodGroup
                .Items.Add(StringTable.GetString2(212040))
                .Items.Add(StringTable.GetString2(212044))
                .Items.Add(StringTable.GetString2(212048))
                .Items.Add(StringTable.GetString2(212052))
                .Items.Add(StringTable.GetString2(212056))
                .Items.Add(StringTable.GetString2(212060))
                .Items.Add(StringTable.GetString2(212064))
                .Items.Add(StringTable.GetString2(212068))
                .Items.Add(StringTable.GetString2(212072))
                .SelectedIndex = 0
            End With
            ' Runs inside the suppressed region, so its list changes raise no handler work either.
            PopulateSectList()
        Catch ex As Exception
            ' Reports the full exception text, stack included, through AppState.HandleError; the
            ' Finally block below clears suppression whether or not this runs.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(212076), ex.ToString, "")
        Finally
            AppState.SuppressEvents = False
        End Try
    End Sub
    Private Sub cboBabyNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBabyNames.SelectedIndexChanged
        ' Returns before the form has finished loading and while suppression is on, so filling or
        ' resetting cboBabyNames does not reload baby details.
        If Not _isLoaded Or AppState.SuppressEvents Then Exit Sub
        LoadBabyDetails()
    End Sub
    ''' <summary>
    ''' LeaveCell handler for dgBaby that writes the edited value cell (column 2) of the selected
    ''' baby row-by-row, using AppState.DbConnection and the current _reservationNo and
    ''' cboBabyNames.SelectedValue as keys.
    ''' </summary>
    Private Sub SaveBabyCellData(sender As Object, e As FlexCell.Grid.LeaveCellEventArgs) Handles dgBaby.LeaveCell

        Dim rateId As Integer
        Dim cmd1 As New SqlCommand, cmd As New SqlCommand, strsql As String = ""
        Dim dr As SqlDataReader = Nothing, ColName As String = ""
        Try
            ' With no baby in the list there is no record to key the update on, so nothing is
            ' written.
            If cboBabyNames.Items.Count = 0 Then Exit Sub
            ' Only column 2 holds editable values; leaving any other column does nothing.
            If e.Col <> 2 Then Exit Sub
            Select Case e.Row
                Case 3
                    ' Rows 3 and 4 skip the write entirely when the cell is empty, whereas the
                    ' shared path further down writes empty text as it stands.
                    If dgBaby.Cell(e.Row, e.Col).Text <> "" Then
                        ' Any text other than the one StringTable entry maps to YesNoValue.No,
                        ' including unexpected text.
                        Dim yesNo As Integer = IIf(dgBaby.Cell(e.Row, e.Col).Text = StringTable.GetString2(212080), YesNoValue.Yes, YesNoValue.No)
                        ' Val turns a non-numeric SelectedValue into 0, so the statement then
                        ' targets key 0 rather than failing.
                        strsql = StringTable.GetString2(212084) & yesNo & StringTable.GetString2(212088) &
                                Val(cboBabyNames.SelectedValue) &
                                StringTable.GetString2(212092) & _reservationNo & StringTable.GetString2(212096)
                        ' cmd3 is the same object as cmd, so clearing its parameters also clears
                        ' cmd's; later commands on cmd start from this state.
                        Dim cmd3 As SqlCommand = cmd
                        With cmd3
                            .Parameters.Clear()
                            .CommandType = CommandType.Text
                            .CommandText = strsql
                            .Connection = AppState.DbConnection

                            ' The numeric value in row 0 of the column picks which parameter name
                            ' and value pair is added; 0, empty or non-numeric text all take the
                            ' Else branch.
                            If Val(dgBaby.Cell(0, e.Col).Text) > 0 Then
                                .Parameters.AddWithValue(StringTable.GetString2(212100), StringTable.GetString2(212104))
                            Else
                                .Parameters.AddWithValue(StringTable.GetString2(212108), StringTable.GetString2(212112))
                            End If
                            .ExecuteNonQuery()
                        End With

                        ' Marks the form as having unsaved-change state after a successful write.
                        DataChanged = True
                    End If
                Case 4
                    If dgBaby.Cell(e.Row, e.Col).Text <> "" Then
                        strsql = StringTable.GetString2(212116) & Val(cboBabyNames.SelectedValue) &
                                    StringTable.GetString2(212120) & _reservationNo & StringTable.GetString2(212124)
                        Dim cmd4 As SqlCommand = cmd
                        With cmd4
                            .Parameters.Clear()
                            .CommandType = CommandType.Text
                            .CommandText = strsql
                            .Connection = AppState.DbConnection
                            ' The grid date text is passed through DateFormatting.FormatDate
                            ' before binding, so the parameter gets the formatted text rather than
                            ' the raw cell text.
                            .Parameters.AddWithValue(StringTable.GetString2(212128), DateFormatting.FormatDate(dgBaby.Cell(e.Row, e.Col).Text, False, True, True))

                            If Val(dgBaby.Cell(0, e.Col).Text) > 0 Then
                                .Parameters.AddWithValue(StringTable.GetString2(212132), StringTable.GetString2(212136))
                            Else
                                .Parameters.AddWithValue(StringTable.GetString2(212140), StringTable.GetString2(212144))
                            End If
                            .ExecuteNonQuery()
                        End With
                        DataChanged = True
                    End If

                Case 5
                    ' Rows that only set ColName are written by the shared update after the
                    ' Select.
                    ColName = StringTable.GetString2(212148)
                Case 6
                    ColName = StringTable.GetString2(212152)

                ' Row 9 both posts a charge here and then falls through to the shared update,
                ' which stores cboMohilName.SelectedValue.
                Case 9
                    ColName = StringTable.GetString2(212156)

                    ' Index 0 and -1 count as no choice; in that case the cell is cleared below
                    ' instead of being copied from the combo.
                    If cboMohilName.SelectedIndex > 0 Then dgBaby.Cell(e.Row, e.Col).Text = cboMohilName.Text

                    If cboMohilName.SelectedIndex > 0 Then
                        ' The rate id follows _bookingType: 0, 1 and 4 use _primaryRateId, 2 uses
                        ' _reservationId, and 3 uses _tertiaryRateId. Any other type leaves rateId
                        ' at 0, which is later bound as DBNull. For example, type 2 with
                        ' _reservationId 57 binds 57.
                        If _bookingType = 1 Or _bookingType = 4 Or _bookingType = 0 Then
                            rateId = _primaryRateId
                        ElseIf _bookingType = 2 Then
                            rateId = _reservationId
                        ElseIf _bookingType = 3 Then
                            rateId = _tertiaryRateId
                        End If
                        ' The charge is calculated only when _existingMohilId is not positive;
                        ' otherwise the code skips straight to the totals refresh and the shared
                        ' update.
                        If _existingMohilId <= 0 Then
                            strsql = StringTable.GetString2(212160) & cboMohilName.SelectedValue &
                                        StringTable.GetString2(212164)

                            With cmd
                                .Connection = AppState.DbConnection
                                .CommandText = strsql
                                .CommandType = CommandType.Text
                                ' The reader stays open through the nested queries below and is
                                ' closed either here in the branch, on the early exit, or in
                                ' Finally.
                                dr = .ExecuteReader
                            End With
                            ' When the lookup returns no row, no charge is calculated, yet
                            ' ChargesPosted is still set below.
                            If dr.HasRows Then
                                dr.Read()
                                strsql = StringTable.GetString2(212168) & dr(StringTable.GetString2(212172)) &
                                            StringTable.GetString2(212176) &
                                            _reservationNo & StringTable.GetString2(212180)
                                ' A positive count from the check query asks the user to confirm.
                                ' Answering No exits before any write, including the shared update
                                ' and the totals refresh.
                                If Val(DatabaseModule.QueryString(strsql)) > 0 Then
                                    If zaldetiaMsgBox.Show(StringTable.GetString2(212184), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                                        dr.Close()
                                        Exit Sub
                                    End If
                                End If
                                ' The initial value is always replaced. In1 ends up as the later
                                ' of dtpInDate.Value and AppState.ReferenceDate. For example, an
                                ' in-date two days before the reference date yields the reference
                                ' date.
                                Dim In1 As Date = AppState.LastBusinessDate
                                If dtpInDate.Value > AppState.ReferenceDate Then
                                    In1 = dtpInDate.Value
                                Else
                                    In1 = AppState.ReferenceDate
                                End If
                                strsql = StringTable.GetString2(212188)

                                Dim cmd2 As SqlCommand = cmd1
                                With cmd2
                                    .Parameters.Clear()
                                    .Connection = AppState.DbConnection
                                    .CommandType = CommandType.Text
                                    .CommandText = strsql
                                    ' A rate id or guest count of 0 is sent as DBNull rather than
                                    ' 0.
                                    .Parameters.AddWithValue(StringTable.GetString2(212192), IIf(rateId > 0, rateId, DBNull.Value))
                                    .Parameters.AddWithValue(StringTable.GetString2(212196), IIf(GuestCount2 > 0, GuestCount2, DBNull.Value))
                                    .Parameters.AddWithValue(StringTable.GetString2(212200), AppState.ClientModuleId)
                                    .Parameters.AddWithValue(StringTable.GetString2(212204), dr(StringTable.GetString2(212208)))
                                    .Parameters.AddWithValue(StringTable.GetString2(212212), dr(StringTable.GetString2(212216)))
                                    .Parameters.AddWithValue(StringTable.GetString2(212220), dr(StringTable.GetString2(212224)))
                                    .Parameters.AddWithValue(StringTable.GetString2(212228), DateFormatting.FormatDate(CStr(In1), False, True, True))
                                    .Parameters.AddWithValue(StringTable.GetString2(212232), _reservationNo)
                                    ' The scalar result goes through Val and CInt, so numeric text
                                    ' becomes a whole-number amount, rounded by CInt.
                                    _mohilChargeAmount = CInt(Val(.ExecuteScalar()))
                                End With
                            End If
                            ChargesPosted = True
                            dr.Close()
                        End If
                    ElseIf cboMohilName.SelectedIndex <= 0 Then
                        dgBaby.Cell(e.Row, e.Col).Text = ""
                    End If
                    ' Runs for every row-9 exit that reaches here, posted or not, so the total box
                    ' reflects the database after any change.
                    strsql = StringTable.GetString2(212236) & _reservationNo & StringTable.GetString2(212240)
                    txtTotalOtherChargesAmt.Text = Format(Val(DatabaseModule.QueryString(strsql)), AppState.AmountFormat)
                Case 8
                    ColName = StringTable.GetString2(212244)
                Case 12
                    ColName = StringTable.GetString2(212248)
                Case 13
                    ColName = StringTable.GetString2(212252)
                Case 14
                    ColName = StringTable.GetString2(212256)
                Case 15
                    ColName = StringTable.GetString2(212260)
                Case 17
                    ColName = StringTable.GetString2(212264)
                Case 18
                    ColName = StringTable.GetString2(212268)
                Case 19
                    ColName = StringTable.GetString2(212272)
                Case 20
                    ColName = StringTable.GetString2(212276)
                Case 21
                    ColName = StringTable.GetString2(212280)
                Case 22
                    ColName = StringTable.GetString2(212284)
                Case 23
                    ColName = StringTable.GetString2(212288)
                Case 24
                    ColName = StringTable.GetString2(212292)
                Case 25
                    ColName = StringTable.GetString2(212296)
                Case 26
                    ColName = StringTable.GetString2(212300)
                Case 27
                    ColName = StringTable.GetString2(212304)
                Case 28
                    ColName = StringTable.GetString2(212308)
                Case 30
                    ColName = StringTable.GetString2(212312)
                Case 31
                    ColName = StringTable.GetString2(212316)
                Case 32
                    ColName = StringTable.GetString2(212320)
                Case 33
                    ColName = StringTable.GetString2(212324)
                ' Rows 7 and 10 come last in the Select, but Case order does not change which
                ' branch matches.
                Case 7
                    ColName = StringTable.GetString2(212328)
                Case 10
                    ColName = StringTable.GetString2(212332)
            End Select

            ' The column name is spliced into the SQL text, while the cell value travels as a
            ' parameter. Only names from the StringTable entries above reach this statement.
            If ColName <> "" Then
                strsql = StringTable.GetString2(212336) & ColName &
                        StringTable.GetString2(212340) &
                        StringTable.GetString2(212344) &
                        StringTable.GetString2(212348) &
                            cboBabyNames.SelectedValue & StringTable.GetString2(212352) & StringTable.GetString2(212356) & _reservationNo & StringTable.GetString2(212360)
                Dim cmd3 As SqlCommand = cmd
                With cmd3
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = strsql
                    .Connection = AppState.DbConnection

                    ' Row 6 is stored as a formatted date only when row 3 holds the one specific
                    ' StringTable text and dtpMBRDate is checked. An unchecked picker binds DBNull
                    ' and blanks the cell.
                    If e.Row = 6 Then
                        If dgBaby.Cell(e.Row, e.Col).Text <> "" Then
                            If dgBaby.Cell(3, 2).Text = StringTable.GetString2(212364) Then
                                If dtpMBRDate.Checked Then
                                    .Parameters.AddWithValue(StringTable.GetString2(212368), DateFormatting.FormatDate(dgBaby.Cell(e.Row, e.Col).Text, False, True, True))
                                Else
                                    .Parameters.AddWithValue(StringTable.GetString2(212372), DBNull.Value)
                                    dgBaby.Cell(6, e.Col).Text = ""
                                End If
                            Else
                                ' When row 3 holds other text, the date column is bound as DBNull
                                ' and the cell text is written by a separate statement instead.
                                .Parameters.AddWithValue(StringTable.GetString2(212376), DBNull.Value)
                                ' Single quotes are doubled because the text is concatenated into
                                ' the SQL, not bound.
                                strsql = StringTable.GetString2(212380) & Replace(dgBaby.Cell(6, 2).Text, "'", "''") & StringTable.GetString2(212384) &
                                            StringTable.GetString2(212388) &
                                            cboBabyNames.SelectedValue &
                                            StringTable.GetString2(212392) &
                                            StringTable.GetString2(212396) &
                                            _reservationNo & StringTable.GetString2(212400)
                                DatabaseModule.ExecuteCommand(strsql)
                            End If
                        Else
                            .Parameters.AddWithValue(StringTable.GetString2(212404), DBNull.Value)
                        End If
                    ElseIf e.Row = 9 Then
                        ' Row 9 stores the combo's SelectedValue, whatever the cell shows after
                        ' the clearing above.
                        .Parameters.AddWithValue(StringTable.GetString2(212408), cboMohilName.SelectedValue)
                    Else
                        .Parameters.AddWithValue(StringTable.GetString2(212412), dgBaby.Cell(e.Row, e.Col).Text)
                    End If
                    ' When any of the three ids is positive, row 0 of the column chooses between
                    ' two parameter pairs; when all are zero or negative, a third fixed pair is
                    ' used.
                    If _tertiaryRateId > 0 Or _reservationId > 0 Or _primaryRateId > 0 Then
                        If Val(dgBaby.Cell(0, e.Col).Text) > 0 Then
                            .Parameters.AddWithValue(StringTable.GetString2(212416), StringTable.GetString2(212420))
                        Else
                            .Parameters.AddWithValue(StringTable.GetString2(212424), StringTable.GetString2(212428))
                        End If
                    Else
                        .Parameters.AddWithValue(StringTable.GetString2(212432), StringTable.GetString2(212436))
                    End If

                    .ExecuteNonQuery()
                End With

            End If
        Catch ex As Exception
            ' Unlike InitializeComboBoxes, only the exception message is reported here.
            AppState.HandleError(_errorPrefix & StringTable.GetString2(212440), ex.Message, "")
        Finally
            ' Closes the reader if an exception or early exit left it open, then drops both
            ' commands' parameters.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then dr.Close()
            End If
            If cmd IsNot Nothing Then cmd.Parameters.Clear() : cmd = Nothing
            If cmd1 IsNot Nothing Then cmd1.Parameters.Clear() : cmd1 = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' EnterRow handler for dgMonther. It hides every overlay editor and empties the reused text
    ''' box, then shows at most one editor sized to the entered row's column-2 cell.
    ''' </summary>
    Private Sub ShowEditorForRow(sender As Object, e As FlexCell.Grid.EnterRowEventArgs) Handles dgMonther.EnterRow
        dtpMBRDate.Visible = False
        cboTypeofFeeding.Visible = False
        cboBloodGroup.Visible = False
        cboTypeOfDelivery.Visible = False
        txtMBRPhoneno.Visible = False
        txtMBRPhoneno.Text = ""
        cboJewishSects.Visible = False
        ' Only the value column gets an editor.
        If dgMonther.ActiveCell.Col <> 2 Then Exit Sub
        ' No editor appears while row 3 of the value column is empty.
        If dgMonther.Cell(3, 2).Text = "" And dgMonther.Cell(3, 2).Text = "" Then Exit Sub

        Select Case e.Row
            Case 11
                ' Reparenting onto hgMother.Panel makes the location below relative to that panel.
                ' The grid's Left and Top are added to the cell bounds so the control lands
                ' exactly over the cell.
                dtpMBRDate.Parent = hgMother.Panel
                ' Clears _isLoaded while the picker value is set, so handlers that test _isLoaded,
                ' as cboBabyNames_SelectedIndexChanged does, skip their work meanwhile.
                _isLoaded = False
                ' Defaults to the last business date; a non-empty cell then replaces it through an
                ' implicit string-to-date conversion.
                dtpMBRDate.Value = AppState.LastBusinessDate
                Dim rect As Rectangle = dgMonther.Cell(11, 2).Bounds
                dtpMBRDate.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                dtpMBRDate.Width = rect.Width
                If dgMonther.Cell(11, 2).Text <> "" Then
                    dtpMBRDate.Value = dgMonther.Cell(11, 2).Text
                End If
                dtpMBRDate.Visible = True
                dtpMBRDate.BringToFront()
                _isLoaded = True
            ' Rows 3 and 2 get no editor and no keystrokes, leaving all overlays hidden.
            Case 3
            Case 2
            Case 29
                cboBloodGroup.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(29, 2).Bounds
                cboBloodGroup.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                cboBloodGroup.Width = rect.Width
                If dgMonther.Cell(29, 2).Text <> "" Then
                    cboBloodGroup.Text = dgMonther.Cell(29, 2).Text
                End If
                cboBloodGroup.Visible = True
                cboBloodGroup.BringToFront()
            ' Unlike the other editors, this combo is only moved and resized here; its parent and
            ' z-order are left as they are.
            Case 28
                Dim rect As Rectangle = dgMonther.Cell(28, 2).Bounds
                cboTypeOfDelivery.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                cboTypeOfDelivery.Width = rect.Width
                If dgMonther.Cell(28, 2).Text <> "" Then
                    cboTypeOfDelivery.Text = dgMonther.Cell(28, 2).Text
                End If
                cboTypeOfDelivery.Visible = True
            ' The same text box is reused for rows 13, 12, 24, 20, 14, 38 and 37. Each branch
            ' copies the cell text in and takes focus so typing goes straight into it.
            Case 13
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(13, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(13, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(13, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 12
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(12, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(12, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(12, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 24
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(24, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(24, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(24, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 20
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(20, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(20, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(20, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 14
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(14, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(14, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(14, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 38
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(38, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(38, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(38, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            Case 37
                txtMBRPhoneno.Parent = hgMother.Panel
                Dim rect As Rectangle = dgMonther.Cell(37, 2).Bounds
                txtMBRPhoneno.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                txtMBRPhoneno.Width = rect.Width
                If dgMonther.Cell(37, 2).Text <> "" Then
                    txtMBRPhoneno.Text = dgMonther.Cell(37, 2).Text
                End If
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()
            ' Rows 16 and 25 share the sects combo, positioned from e.Row rather than a fixed row.
            Case 16, 25
                Dim rect As Rectangle = dgMonther.Cell(e.Row, 2).Bounds
                cboJewishSects.Location = New Point(dgMonther.Left + rect.X, dgMonther.Top + rect.Y)
                cboJewishSects.Width = rect.Width
                If dgMonther.Cell(e.Row, 2).Text <> "" Then
                    cboJewishSects.Text = dgMonther.Cell(e.Row, 2).Text
                End If
                cboJewishSects.Visible = True
            ' Other rows get no overlay; keystrokes are sent to the focused control instead, and
            ' the second one only when the cell already has text.
            Case Else
                SendKeys.Send(StringTable.GetString2(212444))
                If dgMonther.Cell(e.Row, 2).Text <> "" Then SendKeys.Send(StringTable.GetString2(212448))

        End Select


    End Sub
End Class
