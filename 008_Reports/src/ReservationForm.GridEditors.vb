' Handles in-place editing for two FlexCell grids, dgMonther and dgBaby, which keep their values
' in column 2. Editing a mother-grid cell either updates FieldValues or writes the cell text to a
' database column named for that row: an insert on LeaveCell and an update on Validated. Entering
' a baby-grid row floats a shared editor (combo, date picker or text box) over that row's cell,
' and scrolling hides it again. Date and gender changes write back to the grid and to
' Mst_Neo_BnI_Details_TEMP, and _isLoaded blocks saves while code is still loading an editor.
' dtpMBRDate, cboBloodGroup and txtMBRPhoneno are shared by the hgMother and hgBaby panels, and
' their Parent tells which grid they are serving.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm


    ''' <summary>
    ''' Runs when a dgMonther cell is left. Rows 5–8 and 11–15 copy the cell text into FieldValues
    ''' (5→29, 6→30, 7→31, 8→32, 11→79, 12→37, 13→17, 14→52, 15→72). Rows 10, 16, 18–25, 27–33 and
    ''' 35–38 name a database column instead, and every other row does nothing. SaveMotherCell uses
    ''' the same row map, so an edit to a column-mapped row can reach both handlers.
    ''' </summary>
    Private Sub HandleMotherCellLeave(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles dgMonther.LeaveCell
        Dim insupd As String = ""
        Dim Ec_Column As String = ""
        Dim cmd As SqlCommand = Nothing


        Try
            ' Only column 2 holds editable values; a cell left in any other column is ignored.
            If e.Col = 2 Then
                Select Case e.Row
                    Case 5
                        FieldValues(29) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 6
                        FieldValues(30) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 7
                        FieldValues(31) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 8
                        FieldValues(32) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 11
                        FieldValues(79) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 12
                        FieldValues(37) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 13
                        FieldValues(17) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 14
                        FieldValues(52) = dgMonther.Cell(e.Row, e.Col).Text
                    Case 15
                        FieldValues(72) = dgMonther.Cell(e.Row, e.Col).Text

                    Case 10
                        Ec_Column = "MMN_Hospital"
                    Case 18
                        Ec_Column = "MMN_Nursing_home"
                    Case 19
                        Ec_Column = "MMN_Others"
                    Case 20
                        Ec_Column = "MMN_PHC"
                    Case 21
                        Ec_Column = "MMN_Resi_doc"
                    Case 22
                        Ec_Column = "MMN_Resi_nur"
                    Case 23
                        Ec_Column = "MMN_Resi_pro"
                    Case 24
                        Ec_Column = "MMN_Other_reg_doc"
                    Case 27
                        Ec_Column = "MMN_Type_delivery"
                    Case 28
                        Ec_Column = "MMN_Post_delivery"
                    Case 29
                        Ec_Column = "MMN_Post_Associate_cond"
                    Case 30
                        Ec_Column = "MMN_Famplanning"
                    Case 31
                        Ec_Column = "MMN_No_of_child"
                    Case 32
                        Ec_Column = "MMN_delwt"
                    Case 33
                        Ec_Column = "MMN_feedup"
                    Case 35
                        Ec_Column = "MMN_Associate_cond"
                    Case 36
                        Ec_Column = "MMN_Pregnancy_earned"
                    Case 37
                        Ec_Column = "MMN_Other_treatment"
                    Case 38
                        Ec_Column = "MMN_vaccine"

                    Case 16
                        Ec_Column = "MMN_MobileNo"
                    Case 25
                        Ec_Column = "MMN_ProfessionofInformator"

                End Select

                If Ec_Column <> "" Then
                    ' Ec_Column only ever holds one of the literal names above and never cell
                    ' text. The cell text is passed separately as the @Ec_Value parameter.
                    insupd = "insert into dbo.Mst_Neo_MMN_Details_TEMP_Forms select " & Ec_Column & Resources2.StringTable.GetString2(212540) & _reservationNo & Resources2.StringTable.GetString2(212544)

                    cmd = New SqlCommand
                    With cmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = insupd
                        .Connection = AppState.DbConnection

                        ' @BYG_Id takes one of two string-table values: the first when any of
                        ' _tertiaryRateId, _reservationId or _primaryRateId is positive, and the
                        ' second when all of them are zero or negative.
                        If _tertiaryRateId > 0 Or _reservationId > 0 Or _primaryRateId > 0 Then
                            .Parameters.AddWithValue("@BYG_Id", Resources2.StringTable.GetString2(212552))
                        Else
                            .Parameters.AddWithValue("@BYG_Id", Resources2.StringTable.GetString2(212560))
                        End If

                        .Parameters.AddWithValue("@Ec_Value", dgMonther.Cell(e.Row, e.Col).Text)
                        .ExecuteNonQuery()
                    End With
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(212568), ex.Message, "")
        Finally
            ' The command's parameters are cleared whether the statement ran or failed.
            If (cmd IsNot Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub





    ''' <summary>
    ''' Runs when dgBaby enters a row and floats one editor over column 2 of that row. All shared
    ''' editors are hidden and txtMBRPhoneno is cleared first, so an editor from the previous row
    ''' does not stay on screen. The method then stops unless the active column is 2 and
    ''' cboBabyNames has items.
    ''' </summary>
    Private Sub HandleBabyRowEnter(ByVal sender As System.Object, ByVal e As FlexCell.Grid.EnterRowEventArgs) Handles dgBaby.EnterRow
        dtpMBRDate.Visible = False
        cboMBRGender.Visible = False
        cboTypeofFeeding.Visible = False
        cboBloodGroup.Visible = False
        txtMBRPhoneno.Visible = False
        txtMBRPhoneno.Text = ""
        If dgBaby.ActiveCell.Col <> 2 Then Exit Sub

        ' cboMohilName is hidden only after the column check, so entering a row outside column 2
        ' leaves it as it was.
        cboMohilName.Visible = False


        If cboBabyNames.Items.Count = 0 Then Exit Sub
        Dim r As Rectangle
        Dim p As Point
        ' Each case adds dgBaby.Left and Top to the cell's Bounds to place the editor and copies
        ' the cell width. Example: a cell at X 120, Y 40 in a grid at Left 10, Top 200 puts the
        ' editor at (130, 240).
        Select Case e.Row
            Case 3
                'Gender
                r = dgBaby.Cell(3, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                cboMBRGender.Location = p
                cboMBRGender.Width = r.Width
                ' The combo keeps its previous text when the cell is empty; a non-empty cell
                ' overwrites it.
                If dgBaby.Cell(3, 2).Text <> "" Then cboMBRGender.Text = dgBaby.Cell(3, 2).Text
                cboMBRGender.Visible = True

            Case 1
                ' Row 1 only shows cboBabyNames where it already is; its text goes back into the
                ' cell when the grid scrolls.
                cboBabyNames.Visible = True

            Case 4
                dtpMBRDate.Parent = hgBaby.Panel
                ' _isLoaded stays False while code sets the value, so SaveBirthDate's ValueChanged
                ' handler returns without saving. The date starts as AppState.LastBusinessDate and
                ' is replaced by the cell's date when the cell has text.
                _isLoaded = False
                dtpMBRDate.Value = AppState.LastBusinessDate
                dtpMBRDate.ShowCheckBox = False
                r = dgBaby.Cell(4, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                dtpMBRDate.Location = p
                dtpMBRDate.Width = r.Width
                If dgBaby.Cell(4, 2).Text <> "" Then dtpMBRDate.Value = CDate(dgBaby.Cell(4, 2).Text)
                dtpMBRDate.Visible = True
                dtpMBRDate.BringToFront()
                _isLoaded = True

            Case 6
                ' Row 6 gets the date picker, with its checkbox, only when the row-3 cell (which
                ' SaveBabyGender fills from cboMBRGender) equals this literal. Otherwise the grid
                ' cell itself is unlocked for typing.
                If dgBaby.Cell(3, 2).Text = "ശ്വാസംമുട്ടൽ" Then
                    dtpMBRDate.ShowCheckBox = True
                    _isLoaded = False
                    dtpMBRDate.Value = AppState.LastBusinessDate
                    dtpMBRDate.Parent = hgBaby.Panel
                    r = dgBaby.Cell(6, 2).Bounds
                    p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                    dtpMBRDate.Location = p
                    dtpMBRDate.Width = r.Width
                    If dgBaby.Cell(6, 2).Text <> "" Then dtpMBRDate.Value = CDate(dgBaby.Cell(6, 2).Text)
                    dtpMBRDate.Visible = True
                    dtpMBRDate.BringToFront()
                Else
                    dgBaby.Cell(6, 2).Locked = False
                End If

                ' _isLoaded is turned back on in both branches, so the next user change to the
                ' picker is saved.
                _isLoaded = True

            Case 21
                ' The blood-group combo is moved onto hgBaby.Panel because the scroll handlers
                ' decide by its Parent whether to hide it.
                cboBloodGroup.Parent = hgBaby.Panel
                r = dgBaby.Cell(21, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                cboBloodGroup.Location = p
                cboBloodGroup.Width = r.Width
                If dgBaby.Cell(21, 2).Text <> "" Then cboBloodGroup.Text = dgBaby.Cell(21, 2).Text
                cboBloodGroup.Visible = True
                cboBloodGroup.BringToFront()

            Case 23

                r = dgBaby.Cell(23, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                ' The feeding-type combo is not re-parented; it is placed using the same grid
                ' offsets as the other editors.
                cboTypeofFeeding.Location = p
                cboTypeofFeeding.Width = r.Width
                If dgBaby.Cell(23, 2).Text <> "" Then cboTypeofFeeding.Text = dgBaby.Cell(23, 2).Text
                cboTypeofFeeding.Visible = True

            Case 8
                ' Rows 8, 10, 13, 15, 32 and 33 all reuse txtMBRPhoneno as their editor, preloaded
                ' with the cell text and given focus.
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(8, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(8, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(8, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case 13
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(13, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(13, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(13, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case 15
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(15, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(15, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(15, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case 32
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(32, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(32, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(32, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case 33
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(33, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(33, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(33, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case 9
                ' Row 9 reloads the cboMohilName list through LoadMohilNames before showing it.
                ' The cell text is selected first, and then SelectedValue is set to
                ' _existingMohilId, or to 1 when that id is not positive. This later assignment is
                ' the last one applied.
                LoadMohilNames()
                cboMohilName.Parent = hgBaby.Panel
                r = dgBaby.Cell(9, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                cboMohilName.Location = p
                If dgBaby.Cell(9, 2).Text <> "" Then cboMohilName.SelectedItem = dgBaby.Cell(9, 2).Text
                cboMohilName.Width = r.Width
                cboMohilName.Visible = True
                cboMohilName.BringToFront()
                cboMohilName.Focus()
                cboMohilName.SelectedValue = IIf(_existingMohilId > 0, _existingMohilId, 1)

            Case 10
                txtMBRPhoneno.Parent = hgBaby.Panel
                r = dgBaby.Cell(10, 2).Bounds
                p = New Point(dgBaby.Left + r.X, dgBaby.Top + r.Y)
                txtMBRPhoneno.Location = p
                txtMBRPhoneno.Width = r.Width
                If dgBaby.Cell(10, 2).Text <> "" Then txtMBRPhoneno.Text = dgBaby.Cell(10, 2).Text
                txtMBRPhoneno.Visible = True
                txtMBRPhoneno.BringToFront()
                txtMBRPhoneno.Focus()

            Case Else
                ' Any other row sends F2 to the focused control to start the grid's own cell
                ' editor. When the cell already has text, a further key sequence from the string
                ' table follows.
                SendKeys.Send("{F2}")
                If dgBaby.Cell(e.Row, 2).Text <> "" Then SendKeys.Send(Resources2.StringTable.GetString2(212580))
        End Select
    End Sub

    ''' <summary>
    ''' On scroll, the cboBabyNames text is copied into cell (1,2) before the combo hides, so the
    ''' chosen name stays in the grid. The shared date picker, blood-group combo and text box are
    ''' hidden only while they sit on hgBaby.Panel, so an editor open on the mother grid is left
    ''' alone.
    ''' </summary>
    Private Sub dgBaby_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgBaby.Scroll
        dgBaby.Cell(1, 2).Text = cboBabyNames.Text
        cboBabyNames.Visible = False
        cboMBRGender.Visible = False
        cboMohilName.Visible = False
        cboTypeofFeeding.Visible = False
        If cboBloodGroup.Parent Is hgBaby.Panel Then cboBloodGroup.Visible = False
        If dtpMBRDate.Parent Is hgBaby.Panel Then dtpMBRDate.Visible = False
        If txtMBRPhoneno.Parent Is hgBaby.Panel Then txtMBRPhoneno.Visible = False
        If cboMohilName.Parent Is hgBaby.Panel Then cboMohilName.Visible = False
    End Sub

    ''' <summary>
    ''' Saves a date picked in dtpMBRDate, doing nothing while _isLoaded is False. The picker's
    ''' Parent tells which grid it belongs to. On hgMother.Panel only active row 11 is handled, and
    ''' only in memory. Otherwise baby rows 4 and 6 update Mst_Neo_BnI_Details_TEMP and set
    ''' DataChanged.
    ''' </summary>
    Private Sub SaveBirthDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpMBRDate.ValueChanged
        Dim insupd As String = ""
        Dim cmd As SqlCommand = Nothing

        Try
            If _isLoaded = False Then Exit Sub
            If dtpMBRDate.Parent Is hgMother.Panel Then
                Dim nRow As Integer = dgMonther.ActiveCell.Row
                If nRow = 11 Then
                    ' The Date is turned into text by implicit conversion, and a midnight time, as
                    ' .Date gives, converts to the date part only. Row 11 pairs with
                    ' FieldValues(79), as in the mother-grid handlers.
                    dgMonther.Cell(11, 2).Text = dtpMBRDate.Value.Date
                    FieldValues(79) = dgMonther.Cell(11, 2).Text
                End If
            Else
                Select Case dgBaby.ActiveCell.Row
                    Case 4
                        dgBaby.Cell(4, 2).Text = dtpMBRDate.Value.Date
                        If dgBaby.Cell(4, 2).Text <> "" Then
                            ' The row is matched on @Byg_Id, the baby serial number from
                            ' cboBabyNames.SelectedValue (Val gives 0 when nothing is selected)
                            ' and _reservationNo. The date is passed as a parameter formatted by
                            ' DateFormatting.FormatDate.
                            insupd = "update Mst_Neo_BnI_Details_TEMP " & _
                                    "set Bnd_Baby_DOB =@Bnd_Baby_DOB" & _
                                    " where Byg_Id = @Byg_Id and Bnd_Baby_SNo = " & Val(cboBabyNames.SelectedValue) & Resources2.StringTable.GetString2(212588) & _reservationNo & Resources2.StringTable.GetString2(212592)
                            cmd = New SqlCommand
                            With cmd
                                .Parameters.Clear()
                                .CommandType = CommandType.Text
                                .CommandText = insupd
                                .Connection = AppState.DbConnection

                                .Parameters.AddWithValue("@Bnd_Baby_DOB", DateFormatting.FormatDate(dgBaby.Cell(4, 2).Text, False, True, True))

                                ' The choice of @Byg_Id depends on whether cell (0,2) holds a
                                ' positive number, not on the booking ids the mother grid uses.
                                If Val(dgBaby.Cell(0, 2).Text) > 0 Then
                                    .Parameters.AddWithValue("@Byg_Id", Resources2.StringTable.GetString2(212604))
                                Else
                                    .Parameters.AddWithValue("@Byg_Id", Resources2.StringTable.GetString2(212612))
                                End If

                                .ExecuteNonQuery()
                            End With

                            DataChanged = True
                        End If
                    Case 6
                        ' Checked is the picker's own checkbox, which the row-enter code shows for
                        ' row 6. Unchecking it clears the cell.
                        If dtpMBRDate.Checked Then
                            dgBaby.Cell(6, 2).Text = dtpMBRDate.Value.Date
                        Else
                            dgBaby.Cell(6, 2).Text = ""
                        End If

                        insupd = "update Mst_Neo_BnI_Details_TEMP " & _
                        "set MN_BD_DEATH_DATE = @MN_BD_DEATH_DATE" & Resources2.StringTable.GetString2(212620) & cboBabyNames.SelectedValue & _
                        Resources2.StringTable.GetString2(212624) & _reservationNo & Resources2.StringTable.GetString2(212628)


                        cmd = New SqlCommand
                        With cmd
                            .Parameters.Clear()
                            .CommandType = CommandType.Text
                            .CommandText = insupd
                            .Connection = AppState.DbConnection

                            ' An empty cell sends DBNull, so MN_BD_DEATH_DATE is set to NULL
                            ' rather than to an empty string.
                            If dgBaby.Cell(6, 2).Text <> "" Then
                                .Parameters.AddWithValue("@MN_BD_DEATH_DATE", DateFormatting.FormatDate(dgBaby.Cell(6, 2).Text, False, True, True))
                            Else
                                .Parameters.AddWithValue("@MN_BD_DEATH_DATE", DBNull.Value)
                            End If


                            If Val(dgBaby.Cell(0, 2).Text) > 0 Then
                                .Parameters.AddWithValue("@Byg_Id", Resources2.StringTable.GetString2(212644))
                            Else
                                .Parameters.AddWithValue("@Byg_Id", Resources2.StringTable.GetString2(212652))
                            End If

                            .ExecuteNonQuery()
                        End With

                        DataChanged = True
                End Select
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(212656), ex.Message, "")
        Finally
            If (cmd IsNot Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves the gender picked in cboMBRGender to cell (3,2) and to Mst_Neo_BnI_Details_TEMP,
    ''' skipping the save while _isLoaded is False. The cell text is compared with a fixed literal:
    ''' a match stores YesNoValue.No and any other text stores YesNoValue.Yes. The value is held in
    ''' a Byte and joined into the statement as text.
    ''' </summary>
    Private Sub SaveBabyGender(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMBRGender.SelectedIndexChanged

        Dim insupd As String = ""
        If _isLoaded = False Then Exit Sub
        dgBaby.Cell(3, 2).Text = cboMBRGender.Text
        Dim strgender As Byte
        strgender = IIf(dgBaby.Cell(3, 2).Text = "പുരുഷന്‍", YesNoValue.No, YesNoValue.Yes)


        ' The two statements differ only in the string-table pieces around _reservationNo. Which
        ' one is used depends on whether cell (0,2) holds a positive number.
        If Val(dgBaby.Cell(0, 2).Text) > 0 Then
            insupd = "update Mst_Neo_BnI_Details_TEMP set Bnd_Baby_Gender='" & strgender & "' where Byg_Id = @Byg_Id and Bnd_Baby_SNo = " & Val(cboBabyNames.SelectedValue) & Resources2.StringTable.GetString2(212672) & _reservationNo & Resources2.StringTable.GetString2(212676)
        Else
            insupd = "update Mst_Neo_BnI_Details_TEMP set Bnd_Baby_Gender='" & strgender & "' where Byg_Id = @Byg_Id and Bnd_Baby_SNo = " & Val(cboBabyNames.SelectedValue) & Resources2.StringTable.GetString2(212688) & _reservationNo & Resources2.StringTable.GetString2(212692)
        End If
        DatabaseModule.ExecuteCommand(insupd)
        DataChanged = True
        ' The row-6 caption in column 1 switches between two literals by the stored value. The
        ' row-6 date is cleared in both cases, so a date entered under the old caption does not
        ' stay.
        If strgender = 1 Then
            dgBaby.Cell(6, 1).Text = "മരണ തീയതി"
            dgBaby.Cell(6, 2).Text = ""
        Else
            dgBaby.Cell(6, 1).Text = "മരിച്ച തീയതി"
            dgBaby.Cell(6, 2).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' This is the mother-grid counterpart of dgBaby_Scroll. cboTypeOfDelivery and cboJewishSects
    ''' are always hidden, and the shared editors are hidden only while they sit on hgMother.Panel.
    ''' </summary>
    Private Sub HideMotherEditors(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgMonther.Scroll
        cboTypeOfDelivery.Visible = False
        If cboBloodGroup.Parent Is hgMother.Panel Then cboBloodGroup.Visible = False
        If dtpMBRDate.Parent Is hgMother.Panel Then dtpMBRDate.Visible = False
        If txtMBRPhoneno.Parent Is hgMother.Panel Then txtMBRPhoneno.Visible = False
        cboJewishSects.Visible = False
    End Sub


    ''' <summary>
    ''' Runs on dgMonther.Validated, whose arguments carry no cell, so the row and column are read
    ''' from the active cell. It uses the same row map as HandleMotherCellLeave. Rows 5–8 and 11–15
    ''' update FieldValues, and the column-mapped rows run an update on
    ''' Mst_Neo_MMN_Details_TEMP_FORMS instead of an insert.
    ''' </summary>
    Private Sub SaveMotherCell(sender As Object, e As EventArgs) Handles dgMonther.Validated

        Dim ec_Column As String = ""
        Dim cmd As SqlCommand = Nothing

        Try

            Dim strMessage As String = ""
            Dim Col As Integer = 1
            Dim Row As Integer = 1
            Col = dgMonther.ActiveCell.Col
            Row = dgMonther.ActiveCell.Row
            ' As in HandleMotherCellLeave, only column 2 is acted on; the starting values of 1 are
            ' always replaced by the active cell's position.
            If Col = 2 Then
                Select Case Row
                    Case 5
                        FieldValues(29) = dgMonther.Cell(Row, Col).Text
                    Case 6
                        FieldValues(30) = dgMonther.Cell(Row, Col).Text
                    Case 7
                        FieldValues(31) = dgMonther.Cell(Row, Col).Text
                    Case 8
                        FieldValues(32) = dgMonther.Cell(Row, Col).Text
                    Case 11
                        FieldValues(79) = dgMonther.Cell(Row, Col).Text
                    Case 12
                        FieldValues(37) = dgMonther.Cell(Row, Col).Text
                    Case 13
                        FieldValues(17) = dgMonther.Cell(Row, Col).Text
                    Case 14
                        FieldValues(52) = dgMonther.Cell(Row, Col).Text
                    Case 15
                        FieldValues(72) = dgMonther.Cell(Row, Col).Text

                    Case 10
                        ec_Column = "MMN_Hospital"
                    Case 18
                        ec_Column = "MMN_Nursing_home"
                    Case 19
                        ec_Column = "MMN_Others"
                    Case 20
                        ec_Column = "MMN_PHC"
                    Case 21
                        ec_Column = "MMN_Resi_doc"
                    Case 22
                        ec_Column = "MMN_Resi_nur"
                    Case 23
                        ec_Column = "MMN_Resi_pro"
                    Case 24
                        ec_Column = "MMN_Other_reg_doc"
                    Case 27
                        ec_Column = "MMN_Type_delivery"
                    Case 28
                        ec_Column = "MMN_Post_delivery"
                    Case 29
                        ec_Column = "MMN_Post_Associate_cond"
                    Case 30
                        ec_Column = "MMN_Famplanning"
                    Case 31
                        ec_Column = "MMN_No_of_child"
                    Case 32
                        ec_Column = "MMN_delwt"
                    Case 33
                        ec_Column = "MMN_feedup"
                    Case 35
                        ec_Column = "MMN_Associate_cond"
                    Case 36
                        ec_Column = "MMN_Pregnancy_earned"
                    Case 37
                        ec_Column = "MMN_Other_treatment"
                    Case 38
                        ec_Column = "MMN_vaccine"

                    Case 16
                        ec_Column = "MMN_MobileNo"
                    Case 25
                        ec_Column = "MMN_ProfessionofInformator"
                End Select
                If ec_Column <> "" Then
                    ' The column name comes only from the fixed list above. @BYG_Id follows the
                    ' same rule as the insert in HandleMotherCellLeave, and the cell text is
                    ' passed as @Ec_Value.
                    strMessage = "update Mst_Neo_MMN_Details_TEMP_FORMS set " & ec_Column & Resources2.StringTable.GetString2(212792) & _reservationNo & Resources2.StringTable.GetString2(212796)

                    cmd = New SqlCommand
                    With cmd
                        .Parameters.Clear()
                        .CommandType = CommandType.Text
                        .CommandText = strMessage
                        .Connection = AppState.DbConnection

                        If _tertiaryRateId > 0 Or _reservationId > 0 Or _primaryRateId > 0 Then
                            .Parameters.AddWithValue("@BYG_Id", Resources2.StringTable.GetString2(212804))
                        Else
                            .Parameters.AddWithValue("@BYG_Id", Resources2.StringTable.GetString2(212812))
                        End If
                        .Parameters.AddWithValue("@Ec_Value", dgMonther.Cell(Row, Col).Text)
                        .ExecuteNonQuery()
                    End With
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(212820), ex.Message, "")
        Finally
            ' The parameters are cleared in every outcome, including after a failed update.
            If (cmd IsNot Nothing) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub
End Class
