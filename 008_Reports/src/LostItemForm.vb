' Edits one lost-and-found item in a modal dialog. A zero record number means a new item. A
' positive number means an existing item, whose fields are loaded by an ItemRepository into an
' integer-keyed dictionary and then copied into the controls. The building, floor and unit lookups
' cascade, with each combo's selection driving the query for the next, while helper methods switch
' the return-by, discard-by and claimant controls on and off, and that enabled state decides what
' FillItemData writes back. Saving validates the input, rebuilds the dictionary from the controls
' and hands it to the repository, and closing compares each control with the value kept in its Tag
' to offer a save of unsaved edits.
Imports ComponentFactory.Krypton.Toolkit
Imports Reports.ResourceStrings.StringTable
Public Class LostItemForm
#Region "Variables ..."
    ''' <summary>
    ''' Prefixes the context text of every AppState.HandleError call in this form, so the handler
    ''' reports which form raised the error.
    ''' </summary>
    Dim _module As String = GetString2(170488)
    ' Type of List to Display
    Dim _type As Integer
    ''' <summary>
    ''' Copied from LostFoundList.FormMode on load; branches compare it with resource strings to
    ''' choose claimant rules, headings, required fields and which dictionary keys are saved.
    ''' </summary>
    Dim _formMode As String
    Dim _frmSelectUInfoItem As ItemRepository
    ''' <summary>
    ''' Keys 1 to 6 hold item text, 7 to 9 building, floor and unit, 10 the form mode, 11 and 12 a
    ''' creation stamp and module id for new items, 13 to 16 return and discard data, and 17 to 23
    ''' claimant details.
    ''' </summary>
    Dim _dicItemInfo As Dictionary(Of Integer, String)
    Dim _saved As Boolean
    ''' <summary>
    ''' Stays False until Form_Load has bound the combos, so the SelectedIndexChanged handlers
    ''' ignore the selection changes made while binding.
    ''' </summary>
    Dim _load As Boolean
    ''' <summary>
    ''' Set True after a successful save so that FormClosing does not ask again about unsaved
    ''' changes.
    ''' </summary>
    Dim _close As Boolean
    ''' <summary>
    ''' Raised while values are set in code or confirmation boxes are open; a radio Click that finds
    ''' it True clears it and returns before touching the return and discard controls.
    ''' </summary>
    Dim _popup As Boolean
    ''' <summary>
    ''' Lower bound for the return and discard pickers; if SetCurrentDate is never called it keeps
    ''' the default DateTime, which no picked date precedes, so the Validating handlers reject
    ''' nothing.
    ''' </summary>
    Dim _orgdate As DateTime
    ''' <summary>
    ''' Current building and floor selections, which GetUnit uses as its filters.
    ''' </summary>
    Dim _orgBuilding As Integer
    Dim _orgFloor As Integer
    Dim _orgUnit As Integer
    ''' <summary>
    ''' Receives a picker's value whenever that picker gains focus, and AppState.ReferenceDate in
    ''' PrepareCombo.
    ''' </summary>
    Dim _date As DateTime
#End Region
#Region "Properties ..."
    ' Original date of Lost and Found
    Public Function GetCurrentDate() As DateTime
        ' Returns the stored lower bound used by the date checks, not the system date.
        Return _orgdate
    End Function
    ''' <summary>
    ''' Must be called before ShowDialog, because ShowDialog blocks and the Validating handlers read
    ''' _orgdate while the dialog is open.
    ''' </summary>
    Public Sub SetCurrentDate(ByVal value As DateTime)
        _orgdate = value
    End Sub
#End Region
#Region "Procedures Section ... "
    ''' <remarks> Catching exception while getting floors of the building </remarks>
    Private Sub GetBuilding()
        Try
            ' Fills the floor combo, cboFloor, with a query that embeds the building combo's
            ' selected value, so cboBuilding must already be bound; PrepareCombo calls GetFloor
            ' first for that reason.
            Dim _strSQL As String = GetString2(170492) & CInt(cboBuilding.SelectedValue) & GetString2(170496) & GetString2(170500) & GetString2(170504)
            DatabaseModule.BindLookupControl(_strSQL, cboFloor, True, False)
            ' Records the floor that binding left selected so GetUnit can filter units by it.
            _orgFloor = cboFloor.SelectedValue
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170508), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Catching exception while getting buildings </remarks>
    Private Sub GetFloor()
        Try
            ' Fills the building combo, cboBuilding, from an unfiltered lookup query.
            Dim _strSQL As String = GetString2(170512)
            DatabaseModule.BindLookupControl(_strSQL, cboBuilding, True, False)
            ' Records the first building selection, so the floor and unit lookups that follow
            ' start from a known building.
            _orgBuilding = cboBuilding.SelectedValue
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170516), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Catching exeption while get units </remarks>
    Private Sub GetUnit(ByVal intBuilding As Integer, ByVal intFloor As Integer)
        Try
            ' Each filter is appended only for a positive id, so zero means no restriction:
            ' building 4 with floor 0 adds only the building clause, and 0 with 0 lists units from
            ' the base query alone.
            Dim _strSQL As String = GetString2(170520)
            If intBuilding > 0 Then
                _strSQL &= GetString2(170524) & intBuilding & GetString2(170528)
            End If
            If intFloor > 0 Then
                _strSQL &= GetString2(170532) & intFloor & ""
            End If
            DatabaseModule.BindLookupControl(_strSQL, cboUnit, False, False)
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170536), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Show the form for the given record </remarks>
    Public Sub ShowForRecord(ByVal nType As Integer)
        ' The record number is stored before ShowDialog because Form_Load reads _type to decide
        ' whether to load an existing item.
        _type = nType
        Me.ShowDialog()
    End Sub
    ''' <remarks> Prepare for Claimant </remarks>
    Private Sub EnableClaimant(ByVal EnableMode As Boolean)
        ' Switches every claimant label and input together, so the whole group is enabled or
        ' disabled as one.
        lblName.Enabled = EnableMode
        lblAddress.Enabled = EnableMode
        lblCity.Enabled = EnableMode
        lblState.Enabled = EnableMode
        lblZip.Enabled = EnableMode
        lblCountry.Enabled = EnableMode
        lblPhone.Enabled = EnableMode
        txtName.Enabled = EnableMode
        txtAddress.Enabled = EnableMode
        txtCity.Enabled = EnableMode
        txtState.Enabled = EnableMode
        ZipTextBox.Enabled = EnableMode
        txtCountry.Enabled = EnableMode
        txtPhone.Enabled = EnableMode
    End Sub
    ''' <remarks> Prepare Return By data </remarks>
    Private Sub EnableReturnBy(ByVal EnableMode As Boolean)
        rbReturnBy.Enabled = EnableMode
        txtReturnBy.Enabled = EnableMode
    End Sub
    ''' <remarks> Prepare Return Date </remarks>
    Private Sub EnableReturnDate(ByVal EnableMode As Boolean)
        lblReturnDate.Enabled = EnableMode
        dtpReturn.Enabled = EnableMode
    End Sub
    ''' <remarks> Prepare Discard By </remarks>
    Private Sub EnableDiscardBy(ByVal EnableMode As Boolean)
        rbDiscardBy.Enabled = EnableMode
        txtDiscardBy.Enabled = EnableMode
    End Sub
    ''' <remarks> Prepare Discard Date </remarks>
    Private Sub EnableDiscarDate(ByVal EnableMode As Boolean)
        lblDiscardDate.Enabled = EnableMode
        dtpDiscard.Enabled = EnableMode
    End Sub
    ''' <remarks> Prepare Resolved Info </remarks>
    Private Sub PrepareInfo()
        Try
            ' Existing items (nonzero _type) get the return and discard controls; new items keep
            ' all of them locked, and only the claimant group may open.
            If _type <> 0 Then
                ' When neither by-name is filled, both by-text boxes stay editable so either side
                ' can be started, while both dates stay locked until a name is typed.
                If Trim(txtReturnBy.Text) = vbNullString And Trim(txtDiscardBy.Text) = vbNullString Then
                    ' No Value in Name, Address, Phone Number Claimant
                    EnableClaimant(False)

                    ' No Value in Return and Discard By and Date
                    EnableReturnBy(True)
                    EnableDiscardBy(True)
                    EnableReturnDate(False)
                    EnableDiscarDate(False)

                    ' by Disposition - Available to Donate are not necessary to put values
                    If _formMode = GetString2(170540) Then
                        EnableClaimant(True)
                    Else
                        EnableClaimant(False)
                    End If
                Else
                    ' There are Some Value in Return and/or Discard By and Return and/or Discard Date
                    If rbReturnBy.Checked Then
                        ' by Return By
                        If Trim(txtReturnBy.Text) <> vbNullString Then
                            EnableReturnBy(True)
                            EnableReturnDate(True)
                            EnableDiscardBy(False)
                            EnableDiscarDate(False)
                        Else
                            EnableReturnBy(False)
                            EnableReturnDate(False)
                            EnableDiscardBy(False)
                            EnableDiscarDate(False)
                        End If
                    Else
                        ' by Discard By
                        If Trim(txtDiscardBy.Text) <> vbNullString Then
                            EnableDiscardBy(True)
                            EnableDiscarDate(True)
                            EnableReturnBy(False)
                            EnableReturnDate(False)
                        Else
                            EnableDiscardBy(False)
                            EnableDiscarDate(False)
                            EnableReturnBy(False)
                            EnableReturnDate(False)
                        End If
                    End If
                    ' Enable Claimant Name, Address, Phone
                    EnableClaimant(True)
                End If
                ' Both radios are re-enabled last because EnableReturnBy and EnableDiscardBy also
                ' disable their radio, and the user must still be able to switch sides.
                rbReturnBy.Enabled = True
                rbDiscardBy.Enabled = True
            Else
                ' by Disposition - Available to Donate are not necessary to put values
                If _formMode = GetString2(170544) Then
                    EnableClaimant(True)
                Else
                    EnableClaimant(False)
                End If
                EnableReturnBy(False)
                EnableReturnDate(False)
                EnableDiscardBy(False)
                EnableDiscarDate(False)
            End If
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170548), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Validation the Item Information </remarks>
    Public Function ValidateInput(ByVal itemID As Integer) As Boolean
        ' Missing required fields are gathered into one message first; then, for an existing item
        ' only, the return and discard sections are checked. Any failure shows a box, moves the
        ' focus and returns False.
        Dim _message As String = vbNullString
        Try
            Dim _focus As Integer = 0
            ' _focus keeps the first missing field, 1 for item name and 2 for current location, so
            ' when both are blank the message covers both but the focus goes to the item name.
            If Trim(txtItemName.Text) = vbNullString Then
                _focus = 1
                _message = MessageCatalog.GetMessage(698, GetString2(170596))
            End If
            ' Current location is required in every mode except the one matching this resource
            ' string.
            If _formMode <> GetString2(170600) Then
                If Trim(txtCurrentLocation.Text) = vbNullString Then
                    _focus = IIf(_focus = 0, 2, _focus)
                    ' IIf uses the location message alone when nothing was collected yet;
                    ' otherwise it appends a further resource string to the item-name message.
                    _message = IIf(_message = vbNullString, GetString2(170604), _message & GetString2(170608))
                End If
            End If

            If _message <> vbNullString Then
                zaldetiaMsgBox.Show(_message, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Select Case _focus
                    Case 1
                        txtItemName.Focus()
                    Case 2
                        If _formMode <> GetString2(170612) Then
                            txtCurrentLocation.Focus()
                        End If
                End Select
                Return False
            End If

            ' In this mode a claimant name is required whatever the return or discard state.
            If _formMode = GetString2(170616) Then
                If Trim(txtName.Text) = vbNullString Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(700, GetString2(170620)), AppState.AppTitle, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    _popup = False : txtName.Focus() : Return False
                End If
            End If

            ' Runs only for existing items; _popup is held True while the confirmation boxes are
            ' open and is set False on each exit from this block.
            If itemID > 0 Then
                _popup = True
                If rbReturnBy.Checked = True Then
                    ' If Return By is checked, the returner name is blank and any claimant field
                    ' has text, the user is asked: Yes clears all seven claimant fields, and No
                    ' sends the focus back to the returner name and fails validation.
                    If Trim(txtReturnBy.Text) = vbNullString And _formMode <> GetString2(170624) Then
                        If Trim(txtName.Text) <> vbNullString Or Trim(txtAddress.Text) <> vbNullString _
                            Or Trim(txtCity.Text) <> vbNullString Or Trim(txtState.Text) <> vbNullString _
                            Or Trim(ZipTextBox.Text) <> vbNullString Or Trim(txtCountry.Text) <> vbNullString _
                            Or Trim(txtPhone.Text) <> vbNullString Then
                            If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(701, GetString2(170628)) & _
                                              GetString2(170632) & MessageCatalog.GetMessage(702, GetString2(170636)) & _
                                              GetString2(170640) & MessageCatalog.GetMessage(703, GetString2(170644)), _
                                              AppState.AppTitle, MessageBoxButtons.YesNo, _
                                              MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                txtName.Text = vbNullString
                                txtAddress.Text = vbNullString
                                txtCity.Text = vbNullString
                                txtState.Text = vbNullString
                                ZipTextBox.Text = vbNullString
                                txtCountry.Text = vbNullString
                                txtPhone.Text = vbNullString
                            Else
                                _popup = False : txtReturnBy.Focus() : Return False
                            End If
                        End If
                    End If
                    ' A returner name requires a claimant name.
                    If Trim(txtName.Text) = vbNullString And Trim(txtReturnBy.Text) <> vbNullString Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(704, GetString2(170648)), AppState.AppTitle, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        _popup = False : txtName.Focus() : Return False
                    End If
                End If
                ' Same prompt as on the return side, but for Discard By; a discarder name does not
                ' require a claimant name.
                If rbDiscardBy.Checked = True And Trim(txtDiscardBy.Text) = vbNullString Then
                    If Trim(txtName.Text) <> vbNullString Or Trim(txtAddress.Text) <> vbNullString _
                        Or Trim(txtCity.Text) <> vbNullString Or Trim(txtState.Text) <> vbNullString _
                        Or Trim(ZipTextBox.Text) <> vbNullString Or Trim(txtCountry.Text) <> vbNullString _
                        Or Trim(txtPhone.Text) <> vbNullString Then
                        If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(705, GetString2(170652)) & _
                                          GetString2(170656) & MessageCatalog.GetMessage(702, GetString2(170660)) & _
                                          GetString2(170664) & MessageCatalog.GetMessage(703, GetString2(170668)), _
                                          AppState.AppTitle, MessageBoxButtons.YesNo, _
                                          MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            txtName.Text = vbNullString : txtAddress.Text = vbNullString
                            txtCity.Text = vbNullString : txtState.Text = vbNullString
                            ZipTextBox.Text = vbNullString : txtCountry.Text = vbNullString
                            txtPhone.Text = vbNullString
                        Else
                            _popup = False : txtDiscardBy.Focus() : Return False
                        End If
                    End If
                End If
                _popup = False
            End If

            ' Re-applies the enable rules after any clearing, because FillItemData reads the
            ' pickers' Enabled state to decide what is saved.
            PrepareInfo()

            Return True
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170672), ex.Message, "")
            Return False
        End Try
    End Function
    ''' <remarks> Prepare Form Title, etc </remarks>
    Private Sub PrepareForm()
        Try
            ' The mode decides whether the current-location and finder fields are editable and
            ' which headings and caption the groups show.
            If _formMode = GetString2(170676) Then
                lblCurrentLocation.Enabled = False
                txtCurrentLocation.Enabled = False
                lblWhoFound.Enabled = False
                txtWhoFound.Enabled = False
                hgClaimInfo.ValuesPrimary.Heading = MessageCatalog.GetMessage(706, GetString2(170680))
                lblLostFound.Text = MessageCatalog.GetMessage(692, GetString2(170684))
                hgItemInfo.ValuesPrimary.Heading = MessageCatalog.GetMessage(707, GetString2(170688))
            Else
                lblCurrentLocation.Enabled = True
                txtCurrentLocation.Enabled = True
                lblWhoFound.Enabled = True
                txtWhoFound.Enabled = True
                hgClaimInfo.ValuesPrimary.Heading = MessageCatalog.GetMessage(708, GetString2(170692))
                lblLostFound.Text = MessageCatalog.GetMessage(689, GetString2(170696))
                hgItemInfo.ValuesPrimary.Heading = MessageCatalog.GetMessage(709, GetString2(170700))
            End If
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170704), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> populate existing Item Information </remarks>
    Private Sub PopulateItemInfo(ByVal dicItemInfo As Dictionary(Of Integer, String))
        Try
            ' An empty dictionary leaves every control unchanged; a non-empty one must hold keys 1
            ' to 9 and 13 to 23, or Item throws and the handler below reports the error.
            With dicItemInfo
                If .Count > 0 Then
                    ' Set Data to Textbox
                    txtItemName.Text = .Item(1) : txtItemName.Tag = txtItemName.Text
                    txtColor.Text = .Item(2) : txtColor.Tag = txtColor.Text
                    txtWhere.Text = .Item(3) : txtWhere.Tag = txtWhere.Text
                    txtWhoFound.Text = .Item(4) : txtWhoFound.Tag = txtWhoFound.Text
                    txtItemValue.Text = .Item(5) : txtItemValue.Tag = txtItemValue.Text
                    txtCurrentLocation.Text = .Item(6) : txtCurrentLocation.Tag = txtCurrentLocation.Text
                    ' A non-empty returner name checks Return By and loads its date; otherwise the
                    ' side is cleared, its date is set to AppState.ReferenceDate and both controls
                    ' are disabled.
                    If .Item(13) <> vbNullString Then
                        _popup = True
                        rbReturnBy.Checked = True : rbReturnBy.Tag = rbReturnBy.Checked
                        txtReturnBy.Text = .Item(13) : txtReturnBy.Tag = txtReturnBy.Text
                        dtpReturn.Value = CDate(DateFormatting.FormatDate(.Item(14), True, True, True))
                        dtpReturn.Tag = dtpReturn.Value
                    Else
                        rbReturnBy.Checked = False : rbReturnBy.Tag = rbReturnBy.Checked
                        txtReturnBy.Text = vbNullString : txtReturnBy.Tag = txtReturnBy.Text
                        txtReturnBy.Enabled = False : dtpReturn.Value = AppState.ReferenceDate
                        dtpReturn.Tag = dtpReturn.Value : dtpReturn.Enabled = False
                    End If
                    If .Item(15) <> vbNullString Then
                        _popup = True
                        rbDiscardBy.Checked = True : rbDiscardBy.Tag = rbDiscardBy.Checked
                        txtDiscardBy.Text = .Item(15) : txtDiscardBy.Tag = txtDiscardBy.Text
                        dtpDiscard.Value = CDate(DateFormatting.FormatDate(.Item(16), True, True, True))
                        dtpDiscard.Tag = dtpDiscard.Value
                    Else
                        rbDiscardBy.Checked = False : rbDiscardBy.Tag = rbDiscardBy.Checked
                        txtDiscardBy.Text = vbNullString : txtDiscardBy.Tag = txtDiscardBy.Text
                        txtDiscardBy.Enabled = False : dtpDiscard.Value = AppState.ReferenceDate
                        dtpDiscard.Tag = dtpDiscard.Value : dtpDiscard.Enabled = False
                    End If
                    ' _popup is lowered again once the radios have been set in code.
                    _popup = False
                    txtName.Text = .Item(17) : txtName.Tag = txtName.Text
                    txtAddress.Text = .Item(18) : txtAddress.Tag = txtAddress.Text
                    txtCity.Text = .Item(19) : txtCity.Tag = txtCity.Text
                    txtState.Text = .Item(20) : txtState.Tag = txtState.Text
                    ZipTextBox.Text = .Item(21) : ZipTextBox.Tag = ZipTextBox.Text
                    txtCountry.Text = .Item(22) : txtCountry.Tag = txtCountry.Text
                    txtPhone.Text = .Item(23) : txtPhone.Tag = txtPhone.Text
                    ' Building, floor and unit are set last and in this order: _load is already
                    ' True, so each assignment fires SelectedIndexChanged, which rebinds the next
                    ' combo before its own value is assigned.
                    cboBuilding.SelectedValue = .Item(7) : cboBuilding.Tag = .Item(7)
                    cboFloor.SelectedValue = .Item(8) : cboFloor.Tag = .Item(8)
                    cboUnit.SelectedValue = .Item(9) : cboUnit.Tag = .Item(9)
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170708), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> If there is any change in this form </remarks>
    ''' <returns> True if there are, False if there isn't any </returns>
    Private Function HasChanged() As Boolean
        Try
            ' Compares each control with its Tag baseline from PopulateItemInfo; the unit combo is
            ' compared through CInt, and building and floor changes count only through the unit
            ' selection they lead to.
            If (Trim(txtItemName.Tag) <> txtItemName.Text) Or
                (Trim(txtColor.Tag) <> Trim(txtColor.Text)) Or
                (Trim(txtWhere.Tag) <> Trim(txtWhere.Text)) Or
                (Trim(txtWhoFound.Tag) <> Trim(txtWhoFound.Text)) Or
                (Trim(txtItemValue.Tag) <> Trim(txtItemValue.Text)) Or
                (Trim(txtCurrentLocation.Tag) <> Trim(txtCurrentLocation.Text)) Or
                (rbReturnBy.Tag <> rbReturnBy.Checked) Or
                (Trim(txtReturnBy.Tag) <> Trim(txtReturnBy.Text)) Or
                (dtpReturn.Tag <> dtpReturn.Value) Or
                (rbDiscardBy.Tag <> rbDiscardBy.Checked) Or
                (Trim(txtDiscardBy.Tag) <> Trim(txtDiscardBy.Text)) Or
                (dtpDiscard.Tag <> dtpDiscard.Value) Or
                (Trim(txtName.Tag) <> Trim(txtName.Text)) Or
                (Trim(txtAddress.Tag) <> Trim(txtAddress.Text)) Or
                (Trim(txtCity.Tag) <> Trim(txtCity.Text)) Or
                (Trim(txtState.Tag) <> Trim(txtState.Text)) Or
                (Trim(ZipTextBox.Tag) <> Trim(ZipTextBox.Text)) Or
                (Trim(txtCountry.Tag) <> Trim(txtCountry.Text)) Or
                (Trim(txtPhone.Tag) <> Trim(txtPhone.Text)) Or
                (CInt(cboUnit.Tag) <> CInt(cboUnit.SelectedValue)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' After the handler returns, the function returns the default False, so an error
            ' during the comparison is treated as no change.
            AppState.HandleError(_module & GetString2(170712), ex.Message, "")
        End Try
    End Function
    ''' <remarks> Select the whole text of the boxes when they get the focus </remarks>
    Private Sub AttachSelectAllHandlers()
        ' Each text box selects its whole text on focus through the shared
        ' SalesHelpers.SelectAllText handler.
        AddHandler txtAddress.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtColor.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCountry.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrentLocation.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtItemName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtItemValue.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtPhone.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtWhere.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtWhoFound.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler ZipTextBox.GotFocus, AddressOf SalesHelpers.SelectAllText
    End Sub
    ''' <remarks> init Combo ... </remarks>
    Private Sub PrepareCombo()
        ' Order matters: PrepareForm needs _formMode, buildings must be bound before GetBuilding
        ' queries floors by the selected building, and GetUnit uses the building and floor those
        ' two calls recorded.
        PrepareForm()
        GetFloor()
        GetBuilding()
        GetUnit(_orgBuilding, _orgFloor)
        _close = False

        ' Both pickers show dates in the application's configured format.
        dtpReturn.Format = DateTimePickerFormat.Custom : dtpReturn.CustomFormat = AppState.DateFormat
        dtpDiscard.Format = DateTimePickerFormat.Custom : dtpDiscard.CustomFormat = AppState.DateFormat

        _date = AppState.ReferenceDate
    End Sub
#End Region
#Region "Event Handling Section ... "
    Private Sub OnCancel(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Close raises FormClosing, which may still offer to save unsaved edits.
        Me.Close()
    End Sub
    ''' <remarks> Activated the form </remarks>
    Private Sub Form_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub
    ''' <remarks> Closing the form everything will be null </remarks>
    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'Message Box to see if want to save the data before quitting
            If _type > 0 Then
                If Not _close And HasChanged() Then
                    If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(710, GetString2(170716)), _
                                      AppState.AppTitle, MessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' A failed save cancels the close, so the form stays open with its edits.
                        If Not SaveData() Then e.Cancel = True : Exit Sub
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(711, GetString2(170720)), AppState.AppTitle, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        ' Answering No lets the close go ahead, but returns before the two fields
                        ' below are reset.
                        Exit Sub
                    End If
                End If
            End If

            ' dispose variables
            _frmSelectUInfoItem = Nothing
            _dicItemInfo = Nothing
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170724), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Load new Form and prepare variables </remarks>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.AllowFormChrome

            _frmSelectUInfoItem = New ItemRepository
            _dicItemInfo = New Dictionary(Of Integer, String)

            ' Must be read before PrepareCombo, because PrepareForm and the later enable rules
            ' compare against _formMode.
            _formMode = My.Forms.LostFoundList.FormMode

            _saved = False

            ChangeLang()

            ' Prepare variable
            PrepareCombo()
            AttachSelectAllHandlers()

            If _type > 0 Then
                Me.Text = MessageCatalog.GetMessage(712, GetString2(170728))
                ' For an existing item the unit is applied only when _orgUnit is nonzero; then the
                ' record is loaded into _dicItemInfo and copied into the controls.
                If _orgUnit <> 0 Then cboUnit.SelectedValue = _orgUnit
                _frmSelectUInfoItem.LoadItem(_dicItemInfo, _type)
                ' _load is set before PopulateItemInfo so that the building and floor assignments
                ' there rebind the dependent combos.
                If _type > 0 Then _load = True
                PopulateItemInfo(_dicItemInfo)
                ' Return and discard dates cannot be picked later than AppState.ReferenceDate.
                dtpReturn.MaxDate = AppState.ReferenceDate : dtpDiscard.MaxDate = AppState.ReferenceDate
            Else
                Me.Text = MessageCatalog.GetMessage(713, GetString2(170732))
            End If

            ' PrepareInfo runs after the values are in place because its rules depend on the
            ' by-name texts; setting _load here also covers new items.
            PrepareInfo() : _load = True
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170736), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Catch the value of Date Time Picker after SelectAll </remarks>
    Private Sub DiscardGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDiscard.GotFocus
        _date = dtpDiscard.Value
    End Sub
    ''' <remarks> Date Time Picker validation - date selection after date created </remarks>
    ''' <remarks> no action else clear the value in Date Time Picker and back to default </remarks>
    Private Sub DiscardValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpDiscard.Validating
        Try
            ' DateDiff counts days from the picked date to _orgdate, so a positive result means
            ' the pick is earlier: an original date two days after the pick gives 2, and the
            ' picker resets to AppState.ReferenceDate.
            If DateDiff(DateInterval.Day, dtpDiscard.Value, _orgdate) > 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(714, GetString2(170740)), AppState.AppTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dtpDiscard.Value = AppState.ReferenceDate
            End If
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170744), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Catch the value of Date Time Picker after SelectAll </remarks>
    Private Sub ReturnGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles dtpReturn.GotFocus
        _date = dtpReturn.Value
    End Sub
    ''' <remarks> Date Time Picker validation - date selection after date created </remarks>
    ''' <remarks> no action else clear the value in Date Time Picker and back to default </remarks>
    Private Sub ReturnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpReturn.Validating
        Try
            ' Same rule as for the discard date: a pick earlier than _orgdate is replaced by
            ' AppState.ReferenceDate.
            If DateDiff(DateInterval.Day, dtpReturn.Value, _orgdate) > 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(715, GetString2(170748)), AppState.AppTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dtpReturn.Value = AppState.ReferenceDate
            End If
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170752), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Validte by Discard By value </remarks>
    Private Sub DiscardByClick(ByVal sender As Object, ByVal e As EventArgs) Handles rbDiscardBy.Click
        Try
            ' The claimant group is set from the form mode first, so this still happens when
            ' _popup makes the handler return early.
            If _formMode = GetString2(170756) Then
                EnableClaimant(False)
            Else
                EnableClaimant(True)
            End If
            ' A pending _popup is consumed here, so this click leaves the return and discard
            ' controls as they are.
            If _popup = True Then _popup = False : Exit Sub
            ' A discarder name that is already typed opens its date and the claimant fields; after
            ' that the return side always locks and Discard By becomes editable.
            If Trim(txtDiscardBy.Text) <> vbNullString Then
                EnableDiscarDate(True) : EnableClaimant(True)
            End If
            EnableReturnBy(False)
            EnableReturnDate(False)
            EnableDiscardBy(True)
            ' rbReturnBy is re-enabled after EnableReturnBy(False) disabled it, so the user can
            ' switch back.
            rbReturnBy.Enabled = True
            txtDiscardBy.Focus()
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170760), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Validate By Return By the selected value </remarks>
    Private Sub ReturnByClick(ByVal sender As Object, ByVal e As EventArgs) Handles rbReturnBy.Click
        Try
            If _formMode = GetString2(170764) Then
                EnableClaimant(False)
            Else
                EnableClaimant(True)
            End If
            ' Same _popup handling as in DiscardByClick: one flagged click is absorbed after the
            ' claimant step.
            If _popup = True Then _popup = False : Exit Sub
            If Trim(txtReturnBy.Text) <> vbNullString Then
                EnableReturnDate(True) : EnableClaimant(True)
            End If
            EnableReturnBy(True)
            EnableDiscardBy(False)
            EnableDiscarDate(False)
            rbDiscardBy.Enabled = True
            txtReturnBy.Focus()
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170768), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Key up on Discard By textbox </remarks>
    ''' <remarks> Can trigger claimant and information date and disable/enable return by information </remarks>
    Private Sub DiscardByKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDiscardBy.KeyUp
        Try
            ' Runs on every key release, so clearing the discarder name locks its date again and
            ' returns claimant access to the mode rule, while typing a name opens both.
            If Trim(txtDiscardBy.Text) = vbNullString Then
                If _formMode = GetString2(170772) Then
                    EnableClaimant(False)
                Else
                    EnableClaimant(True)
                End If
                EnableDiscarDate(False)
            Else
                EnableDiscarDate(True) : EnableClaimant(True)
            End If
            EnableReturnBy(False) : EnableReturnDate(False)
            rbReturnBy.Enabled = True
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170776), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' These Handles clauses select all text as well, alongside the SelectAllText handlers attached
    ''' to the same boxes.
    ''' </summary>
    Private Sub ItemNameGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtItemName.GotFocus
        txtItemName.SelectAll()
    End Sub
    Private Sub ItemValueGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtItemValue.GotFocus
        txtItemValue.SelectAll()
    End Sub
    ''' <remarks> Key up on Return By textbox </remarks>
    ''' <remarks> Can trigger claimant and information date and disable/enable discard by information </remarks>
    Private Sub ReturnByKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtReturnBy.KeyUp
        Try
            ' Mirrors DiscardByKeyUp for the return side, locking the discard side on every
            ' keystroke.
            If Trim(txtReturnBy.Text) = vbNullString Then
                EnableReturnDate(False)
                If _formMode = GetString2(170780) Then
                    EnableClaimant(False)
                Else
                    EnableClaimant(True)
                End If
            Else
                EnableReturnDate(True) : EnableClaimant(True)
            End If
            EnableDiscardBy(False) : EnableDiscarDate(False)
            rbDiscardBy.Enabled = True
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170784), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Validate the before saved the data   </remarks>
    ''' <remarks> if no error exit the form  </remarks>
    Private Sub OnOK(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The form closes only when SaveData succeeds; a successful save sets _close, so
        ' FormClosing does not prompt again.
        If Not SaveData() Then Exit Sub
        Me.Close()
    End Sub
    ''' <remarks> Restricting the user to enter the character to enter </remarks>
    Private Sub ItemValuePress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemValue.KeyPress
        ' Handled is set to the helper's result, so the keystroke is discarded whenever the helper
        ' returns True.
        e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtItemValue, True, False)
    End Sub
    ''' <remarks> Restricting the user to enter the character to enter </remarks>
    Private Sub PhonePress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPhone.KeyPress
        e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtPhone, True, False)
    End Sub
    ''' <remarks> Item Value formatting </remarks>
    Private Sub ItemValueLostFocus(sender As Object, e As EventArgs) Handles txtItemValue.LostFocus
        Try
            ' Val reads the leading number and ignores the rest, so 12abc becomes 12 and
            ' non-numeric text becomes 0 before AmountFormat is applied.
            txtItemValue.Text = Format(Val(txtItemValue.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170788), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Retrieve Floor after change the Building Combo value </remarks>
    Private Sub cboBuilding_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            ' Ignored until Form_Load finishes binding; after that, a building change rebinds the
            ' floor list and records the new floor for the unit lookups.
            If Not _load Then Exit Sub
            _orgBuilding = cboBuilding.SelectedValue
            Call GetBuilding() : _orgFloor = cboFloor.SelectedValue
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170792), ex.Message, "")
        End Try
    End Sub
    ''' <remarks> Retrieve Unit after change the Floor Combo value </remarks>
    Private Sub cboFloor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            ' A floor change refilters the units by the current building and floor.
            If Not _load Then Exit Sub
            _orgFloor = cboFloor.SelectedValue
            Call GetUnit(_orgBuilding, _orgFloor)
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170796), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Function Section "
    ''' <remarks> Validate and save the data </remarks>
    Private Function SaveData() As Boolean
        Try
            ' ValidateInput receives _type, so the return, discard and claimant checks apply only
            ' to existing items.
            If ValidateInput(_type) Then
                ' A fresh dictionary is needed because FillItemData uses Add, which throws on a
                ' key that is already present, such as one from the loaded record or an earlier
                ' save attempt.
                _dicItemInfo = Nothing
                _dicItemInfo = New Dictionary(Of Integer, String)
                FillItemData(_type)
                If _type > 0 Then
                    ' When the repository reports failure, _type is zeroed before Close so that
                    ' FormClosing skips its save prompt instead of calling SaveData again.
                    If Not _frmSelectUInfoItem.SaveItem(_dicItemInfo, _type) Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(696, GetString2(170552)), AppState.AppTitle, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        _type = 0
                        Me.Close()
                        Return False
                    Else
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(697, GetString2(170556)), AppState.AppTitle, _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    ' New items are stored through SaveItemDetails together with the form mode;
                    ' its result is not checked here.
                    _frmSelectUInfoItem.SaveItemDetails(_dicItemInfo, _formMode)
                End If

                ' Marks the data as stored so FormClosing does not prompt.
                _saved = True
                _close = True
                Return True
            End If
            Return False
        Catch ex As Exception
            ' After reporting the error the function returns the default False, so callers treat
            ' it like a failed validation.
            AppState.HandleError(_module & GetString2(170560), ex.Message, "")
        End Try
    End Function
    ''' <remarks> Collect the item data of the form </remarks>
    Public Sub FillItemData(ByVal nType As Integer)
        Dim _textDate As DateTime
        Try
            With _dicItemInfo
                ' Keys 11 and 12 are written only for new items: a creation stamp built from
                ' AppState.ReferenceDate plus the current clock time, and the client module id.
                If nType = 0 Then
                    If AppSettings.ShowParameters Then
                        ' With ShowParameters on, the combined text is converted to a DateTime,
                        ' shifted by ApplyTimeOffset and written back as its date part plus
                        ' formatted time; otherwise the reference date and current time are used
                        ' without the offset.
                        _textDate = CStr(AppState.ReferenceDate) & GetString2(170564) & Format$(Now, AppState.ShortTimePattern)
                        _textDate = AppState.ApplyTimeOffset(_textDate)
                        .Add(11, CStr(_textDate.Date) & GetString2(170568) & Format$(_textDate, GetString2(170572)))
                    Else
                        .Add(11, CStr(AppState.ReferenceDate) & GetString2(170576) & Format$(Now, GetString2(170580)))
                    End If
                    .Add(12, CStr(AppState.ClientModuleId))
                End If

                .Add(1, Trim(txtItemName.Text))
                .Add(2, Trim(txtColor.Text))
                .Add(3, Trim(txtWhere.Text))
                .Add(4, Trim(txtWhoFound.Text))
                .Add(5, Trim(txtItemValue.Text))
                .Add(6, Trim(txtCurrentLocation.Text))
                .Add(7, CStr(cboBuilding.SelectedValue))
                .Add(8, CStr(cboFloor.SelectedValue))
                .Add(9, CStr(cboUnit.SelectedValue))
                .Add(10, Trim(_formMode))

                If nType > 0 Then
                    ' by Return By
                    If dtpReturn.Enabled = True Then
                        .Add(13, Trim(txtReturnBy.Text))
                        .Add(14, CStr(dtpReturn.Value))
                    Else
                        .Add(13, "") : .Add(14, "")
                    End If
                    ' by Discar By
                    If dtpDiscard.Enabled = True Then
                        .Add(15, Trim(txtDiscardBy.Text))
                        .Add(16, CStr(dtpDiscard.Value))
                    Else
                        .Add(15, "") : .Add(16, "")
                    End If
                End If

                ' Add to Dictionary for Claimant
                If _formMode = GetString2(170584) Or _
                      _formMode = GetString2(170588) And nType > 0 Then
                    .Add(17, Trim(txtName.Text))
                    .Add(18, Trim(txtAddress.Text))
                    .Add(19, Trim(txtCity.Text))
                    .Add(20, Trim(txtState.Text))
                    .Add(21, Trim(ZipTextBox.Text))
                    .Add(22, Trim(txtCountry.Text))
                    .Add(23, Trim(txtPhone.Text))
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_module & GetString2(170592), ex.Message, "")
            ' Rethrowing after the report stops SaveData before it hands a partly filled
            ' dictionary to the repository.
            Throw
        End Try
    End Sub
#End Region
    Private Sub ChangeLang()
        ' Replaces each occurrence of this resource string in the unit label's text with
        ' AppState.AppName.
        lblUnit.Text = Replace(lblUnit.Text, GetString2(170800), AppState.AppName)
    End Sub
End Class
