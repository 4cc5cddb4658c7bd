' Loads a guest record's contact data, vehicles and stored documents into this form, and handles
' the buttons that refresh the name, phone and address editors. LoadContactDetails reads the
' shared FieldValues array by fixed index, picks which phone, address and email slot to display,
' and sets the primary checkboxes by comparing saved slot numbers with the chosen ones.
' LoadVehicleDetails and LoadDocuments bind grids from queries keyed on GuestId, and LoadDocuments
' then asks the payment gateway for the card number of each row that carries a payment id. The
' button handlers write edits back into FieldValues through GuestFormModule and then reload the
' affected controls, and adding a document reloads the document grid afterwards.
Imports ComponentFactory

Partial Public Class GuestDetailsForm3
    Inherits Krypton.Toolkit.KryptonForm

#Region "Methods"
    ''' <summary>
    ''' Fills the name, company, phone, address and email controls from FieldValues, using indexes 3
    ''' to 13, 29 to 33, 54 to 58, 69, 70, 74 and 84. For each contact kind the slots are scanned in
    ''' a fixed order and the first non-empty one is displayed. The saved primary value therefore
    ''' never decides what is shown, only whether the matching checkbox gets ticked and stays
    ''' editable.
    ''' </summary>
    Private Sub LoadContactDetails()
        Try
            ' If any of the three values is positive, the saved primary number is read and
            ' compared. Otherwise this contact becomes primary and its box is ticked.
            If RoomId > 0 Or _documentIndex > 0 Or _addressMode > 0 Then
                SavedPrimaryContact = CInt(Val(FieldValues(69)))

                If SavedPrimaryContact = PrimaryContactIndex Then
                    chkPrimary.Checked = True
                Else
                    chkPrimary.Checked = False
                End If

                ' A saved value of 0 means no primary was recorded, so the user may tick the box.
                ' Otherwise the box is locked in its current state. For example, saved 2 with
                ' PrimaryContactIndex 3 leaves it unticked and disabled.
                If SavedPrimaryContact = 0 Then
                    chkPrimary.Enabled = True
                Else
                    chkPrimary.Enabled = chkPrimary.Checked
                End If
            Else
                SavedPrimaryContact = PrimaryContactIndex
                chkPrimary.Checked = True
            End If
            'Name
            txtFullName.Text = Trim(FieldValues(3) & " " & FieldValues(4) & " " & FieldValues(5) & " " & FieldValues(6) & " " & FieldValues(7))
            ' The name above joins parts 3 to 7 with single spaces and trims only the ends, so an
            ' empty middle part leaves two spaces between its neighbours. The default and
            ' highlight calls then work on that text.
            ApplyFullNameDefault()
            HighlightFullNameDefault()
            txtCompanyName.Text = FieldValues(84)

            ' Read before the slots are built so it can be compared with the chosen phone slot
            ' further down.
            SavedPrimaryPhone = CInt(Val(FieldValues(70)))
            'Phone
            BusinessPhone1 = GuestFormModule.BuildGuestPhone(FieldValues, 1)
            ' Slots 1 to 9 run business 1, business 2, business fax, home 1, home 2, home fax,
            ' mobile, other and other fax. Each menu item is ticked only when its built number is
            ' non-empty.
            tsmBusinessPhoneNo1.Checked = IIf(BusinessPhone1 <> "", True, False)
            BusinessPhone2 = GuestFormModule.BuildGuestPhone(FieldValues, 2)
            tsmBusinessPhoneNo2.Checked = IIf(BusinessPhone2 <> "", True, False)
            BusinessFax = GuestFormModule.BuildGuestPhone(FieldValues, 3)
            tsmBusinessFaxNo.Checked = IIf(BusinessFax <> "", True, False)
            HomePhone1 = GuestFormModule.BuildGuestPhone(FieldValues, 4)
            tsmHomePhoneNo1.Checked = IIf(HomePhone1 <> "", True, False)
            HomePhone2 = GuestFormModule.BuildGuestPhone(FieldValues, 5)
            tsmHomePhoneNo2.Checked = IIf(HomePhone2 <> "", True, False)
            HomeFax = GuestFormModule.BuildGuestPhone(FieldValues, 6)
            tsmHomeFaxNo.Checked = IIf(HomeFax <> "", True, False)
            MobilePhone = GuestFormModule.BuildGuestPhone(FieldValues, 7)
            tsmMobileNo.Checked = IIf(MobilePhone <> "", True, False)
            OtherPhone = GuestFormModule.BuildGuestPhone(FieldValues, 8)
            tsmOtherPhoneNo.Checked = IIf(OtherPhone <> "", True, False)
            OtherFax = GuestFormModule.BuildGuestPhone(FieldValues, 9)
            tsmOtherFaxNo.Checked = IIf(OtherFax <> "", True, False)
            ' The first non-empty slot in that order wins. For example, with only the mobile and
            ' other numbers filled, choice 7 and the mobile number are shown.
            If BusinessPhone1 <> "" Then
                PrimaryPhoneChoice = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " - "
                txtPhoneNumber.Text = BusinessPhone1
            ElseIf BusinessPhone2 <> "" Then
                PrimaryPhoneChoice = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & " - "
                txtPhoneNumber.Text = BusinessPhone2
            ElseIf BusinessFax <> "" Then
                PrimaryPhoneChoice = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & " - "
                txtPhoneNumber.Text = BusinessFax
            ElseIf HomePhone1 <> "" Then
                PrimaryPhoneChoice = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & " - "
                txtPhoneNumber.Text = HomePhone1
            ElseIf HomePhone2 <> "" Then
                PrimaryPhoneChoice = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & " - "
                txtPhoneNumber.Text = HomePhone2
            ElseIf HomeFax <> "" Then
                PrimaryPhoneChoice = 6
                btnPhone.Text = tsmHomeFaxNo.Text & " - "
                txtPhoneNumber.Text = HomeFax
            ElseIf MobilePhone <> "" Then
                PrimaryPhoneChoice = 7
                btnPhone.Text = tsmMobileNo.Text & " - "
                txtPhoneNumber.Text = MobilePhone
            ElseIf OtherPhone <> "" Then
                PrimaryPhoneChoice = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & " - "
                txtPhoneNumber.Text = OtherPhone
            ElseIf OtherFax <> "" Then
                PrimaryPhoneChoice = 9
                btnPhone.Text = tsmOtherFaxNo.Text & " - "
                txtPhoneNumber.Text = OtherFax
            Else
                ' With no number at all, view 2 opens on business phone 1 (choice 1) and any other
                ' view on home phone 1 (choice 4). Both show an empty number, and address defaults
                ' are applied.
                If AppState.ViewIndex = 2 Then
                    PrimaryPhoneChoice = 1
                    btnPhone.Text = tsmBusinessPhoneNo1.Text & " - "
                    txtPhoneNumber.Text = BusinessPhone1
                Else
                    PrimaryPhoneChoice = 4
                    btnPhone.Text = tsmHomePhoneNo1.Text & " - "
                    txtPhoneNumber.Text = HomePhone1
                End If
                ApplyAddressDefaults()
            End If
            HighlightAddressDefaults()

            ' The box is only ever ticked here, never cleared, so it keeps its earlier state when
            ' the slots differ.
            If SavedPrimaryPhone = PrimaryPhoneChoice Then
                chkPrimaryPhoneNo.Checked = True
            End If
            ' Same locking rule as the contact box: editable when no primary phone was saved,
            ' otherwise enabled only if ticked.
            If SavedPrimaryPhone = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If
            'Address
            SavedPrimaryAddress = CInt(Val(FieldValues(69)))
            ' An address group counts as present when any of its five fields is non-empty: 9 to 13
            ' for business, 29 to 33 for home and 54 to 58 for other.
            If CBool(FieldValues(9) <> "") Or CBool(FieldValues(10) <> "") Or CBool(FieldValues(11) <> "") Or CBool(FieldValues(12) <> "") Or CBool(FieldValues(13) <> "") Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If
            If CBool(FieldValues(29) <> "") Or CBool(FieldValues(30) <> "") Or CBool(FieldValues(31) <> "") Or CBool(FieldValues(32) <> "") Or CBool(FieldValues(33) <> "") Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If
            If CBool(FieldValues(54) <> "") Or CBool(FieldValues(55) <> "") Or CBool(FieldValues(56) <> "") Or CBool(FieldValues(57) <> "") Or CBool(FieldValues(58) <> "") Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If
            ' Priority is business, then home, then other. The choice number 1, 2 or 3 is passed
            ' to LoadAddressFields to fill the address controls.
            If tsmBusinessAdd.Checked Then
                PrimaryAddressChoice = 1
                btnAddress.Text = tsmBusinessAdd.Text & " - "
                LoadAddressFields(FieldValues, PrimaryAddressChoice)
            ElseIf tsmHomeAdd.Checked Then
                PrimaryAddressChoice = 2
                btnAddress.Text = tsmHomeAdd.Text & " - "
                LoadAddressFields(FieldValues, PrimaryAddressChoice)
            ElseIf tsmOtherAdd.Checked Then
                PrimaryAddressChoice = 3
                btnAddress.Text = tsmOtherAdd.Text & " - "
                LoadAddressFields(FieldValues, PrimaryAddressChoice)
            Else
                ' With no address on file, the country comes from a lookup query. It is written
                ' into the last field of the group the view selects: field 13 for business in view
                ' 2, or field 33 for home otherwise.
                txtCountry.Text = DatabaseModule.QueryString(Resources2.StringTable.GetString2(158512))
                If AppState.ViewIndex = 2 Then
                    PrimaryAddressChoice = 1
                    btnAddress.Text = tsmBusinessAdd.Text & " - "
                    FieldValues(13) = txtCountry.Text
                Else
                    PrimaryAddressChoice = 2
                    btnAddress.Text = tsmHomeAdd.Text & " - "
                    FieldValues(33) = txtCountry.Text
                End If
                ApplyAddressDefaults()
            End If
            HighlightAddressDefaults()

            If SavedPrimaryAddress = PrimaryAddressChoice Then
                chkPrimaryAddress.Checked = True
            End If
            ' As with the phone, a saved primary address other than 0 leaves the box enabled only
            ' while it is ticked.
            If SavedPrimaryAddress = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If
            'Email
            SavedPrimaryEmail = CInt(Val(FieldValues(74)))
            ' Email slots 1 to 3 are business, home and other, and each menu item is ticked only
            ' for a non-empty value.
            BusinessEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 1)
            tsmBusinessEmail.Checked = IIf(BusinessEmail <> "", True, False)
            HomeEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 2)
            tsmHomeEmail.Checked = IIf(HomeEmail <> "", True, False)
            OtherEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 3)
            tsmOtherEmail.Checked = IIf(OtherEmail <> "", True, False)
            If BusinessEmail <> "" Then
                PrimaryEmailChoice = 1
                btnEmail.Text = tsmBusinessEmail.Text & " - "
                txtEmail.Text = BusinessEmail
            ElseIf HomeEmail <> "" Then
                PrimaryEmailChoice = 2
                btnEmail.Text = tsmHomeEmail.Text & " - "
                txtEmail.Text = HomeEmail
            ElseIf OtherEmail <> "" Then
                PrimaryEmailChoice = 3
                btnEmail.Text = tsmOtherEmail.Text & " - "
                txtEmail.Text = OtherEmail
            ElseIf AppState.ViewIndex = 2 Then
                PrimaryEmailChoice = 1
                btnEmail.Text = tsmBusinessEmail.Text & " - "
                txtEmail.Text = BusinessEmail
            Else
                PrimaryEmailChoice = 2
                btnEmail.Text = tsmHomeEmail.Text & " - "
                txtEmail.Text = HomeEmail
            End If

            If SavedPrimaryEmail = PrimaryEmailChoice Then
                chkPrimaryEmail.Checked = True
            End If
            If SavedPrimaryEmail = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            ' Any exception stops loading at the failing step, so later controls keep their
            ' previous values, and it is reported under the caption prefix.
            AppState.HandleError(CaptionPrefix & "LoadPhoneNoAndAddress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the vehicles of GuestId into dgVehicleDetail. When IsOpenWindow is True, all column
    ''' and button setup is skipped and the grid stays as bound.
    ''' </summary>
    Private Sub LoadVehicleDetails(Optional ByVal IsOpenWindow As Boolean = False)
        Dim strQuery As String

        Try
            strQuery = ""
            strQuery = "SELECT VehicleKey AS 'Reference', A.CntctKey AS 'Customer Reference', A.VhclCntctCntctKey AS 'Contact Reference', A.VehicleVIN AS 'VIN', A.VehicleYear AS 'Year', A.MkeDscrptn AS 'Make', A.MdlDscrptn AS 'Model', A.VhclTrckEntyCode AS 'Equipment No', A.VehicleLicense AS 'License Plate', A.Notes AS 'Notes' FROM qry_ASICNTCT_Select_VehicleTracking_Group A WHERE A.CntctKey =" & GuestId & Resources2.StringTable.GetString2(158552)
            ' Select-all is cleared before rebinding so it does not stay ticked over a new set of
            ' rows.
            chkVehicleAll.Checked = False
            If strQuery <> "" Then
                Call DatabaseModule.BindGridFromQuery(strQuery, dgVehicleDetail, True)

                If Not IsOpenWindow Then
                    With dgVehicleDetail
                        ' Columns are addressed by position in the bound result, so reordering the
                        ' select list changes which column is hidden, relabelled and resized here.
                        ' MessageCatalog supplies each caption, with the English text given as a
                        ' fallback.
                        .Columns(5).Visible = False
                        .Columns(2).HeaderText = MessageCatalog.GetCaption(634, "License Plate")
                        .Columns(3).HeaderText = MessageCatalog.GetCaption(635, "VIN")
                        .Columns(4).HeaderText = MessageCatalog.GetCaption(636, "Year")
                        .Columns(2).Width = 90
                        .Columns(3).Width = 90
                        ' CalculateGridRemainingWidth sizes column 4 after columns 2 and 3 are
                        ' fixed at 90.
                        .Columns(4).Width = SalesHelpers.CalculateGridRemainingWidth(Me.dgVehicleDetail, 4, 2)
                    End With

                    ' Select-all, edit and delete are usable only when at least one vehicle row
                    ' exists.
                    Me.chkVehicleAll.Enabled = Not (Me.dgVehicleDetail.RowCount = 0)
                    If Me.dgVehicleDetail.RowCount = 0 Then
                        btnVehicleEdit.Enabled = Krypton.Toolkit.ButtonEnabled.False
                        btnVehicleDelete.Enabled = Krypton.Toolkit.ButtonEnabled.False
                    Else
                        btnVehicleEdit.Enabled = Krypton.Toolkit.ButtonEnabled.True
                        btnVehicleDelete.Enabled = Krypton.Toolkit.ButtonEnabled.True
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "LoadVehicleInfo", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the document grid with one of three queries chosen by Action. The first is keyed on
    ''' GuestId and _addressMode, the second on GetReference() and _documentIndex, and the third on
    ''' GuestId alone. Unless IsOpenWindow is True, it then hides internal columns, sizes the rest
    ''' and replaces column 3 of payment rows with gateway card numbers.
    ''' </summary>
    Public Sub LoadDocuments(Optional ByVal IsOpenWindow As Boolean = False)
        Dim strQuery As String
        Dim objPG As ZALDETIAPaymentGateway.ASIPG
        Dim objPGResponse As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim nCurrent As Integer
        Dim strErrorMessage As String
        ' Passed as Nothing to every GetPaymentID call in the loop below.
        Dim oCustomerProfileID As Integer? = Nothing

        Try
            strQuery = ""
            If Action = Resources2.StringTable.GetString2(158572) Then
                strQuery = Resources2.StringTable.GetString2(158576) & GuestId & Resources2.StringTable.GetString2(158580) & _addressMode & Resources2.StringTable.GetString2(158584)
                chkAll.Checked = False
                Call DatabaseModule.BindGridFromQuery(strQuery, dgDocumentType, True)
            ElseIf Action = Resources2.StringTable.GetString2(158588) Then
                strQuery = Resources2.StringTable.GetString2(158592) & GetReference() & Resources2.StringTable.GetString2(158596)
                strQuery = strQuery & Resources2.StringTable.GetString2(158600) & _documentIndex & Resources2.StringTable.GetString2(158604)
                chkAll.Checked = False
                Call DatabaseModule.BindGridFromQuery(strQuery, dgDocumentType, True)
            Else
                strQuery = Resources2.StringTable.GetString2(158608) & GuestId & Resources2.StringTable.GetString2(158612)
                chkAll.Checked = False
                Call DatabaseModule.BindGridFromQuery(strQuery, dgDocumentType, True)
            End If

            If Not IsOpenWindow Then
                With dgDocumentType
                    .Columns(4).Visible = False
                    .Columns(5).Visible = False
                    .Columns(6).Visible = False
                    .Columns("ISPRIMARY").Visible = False
                    .Columns(2).Width = 125
                    ' Column 3 takes the remaining width, computed with argument 8 for two Action
                    ' values and 2 for all others.
                    If Action = Resources2.StringTable.GetString2(158620) Or Action = Resources2.StringTable.GetString2(158624) Then
                        .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(Me.dgDocumentType, 3, 8)
                    Else
                        .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(Me.dgDocumentType, 3, 2)
                    End If
                End With

                Me.chkAll.Enabled = Not (Me.dgDocumentType.RowCount = 0)

                ' A single gateway object serves the whole loop and is released after it.
                objPG = New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayUrl, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                For nCurrent = 0 To Me.dgDocumentType.RowCount - 1
                    ' Column 6 holds the payment id. Rows where Val gives 0 or less, including
                    ' non-numeric text, are left unchanged.
                    If Val(Me.dgDocumentType(6, nCurrent).Value) > 0 Then
                        objPGResponse = objPG.GetPaymentID(CInt(Me.dgDocumentType(6, nCurrent).Value), oCustomerProfileID)

                        If objPGResponse.ErrorCode = 0 Then
                            ' Only the displayed cell changes, taking the card number as formatted
                            ' by FormatInGroupsOfFour.
                            Me.dgDocumentType(3, nCurrent).Value = SalesHelpers.FormatInGroupsOfFour(objPGResponse.CardNumber)
                        Else
                            strErrorMessage = ""
                            strErrorMessage = SalesHelpers.GetErrorMessage(objPGResponse.ErrorCode)
                            ' Each failing row shows its own error box, and the loop then
                            ' continues with the next row.
                            zaldetiaMsgBox.Show(strErrorMessage, AppState.AppTitle, MessageBoxIcon.Error)
                        End If
                    End If
                Next
                objPG = Nothing

                ' Edit and delete are enabled only when the grid has rows.
                If Me.dgDocumentType.RowCount = 0 Then
                    btnDocumentEdit.Enabled = Krypton.Toolkit.ButtonEnabled.False
                    btnDocumentDelete.Enabled = Krypton.Toolkit.ButtonEnabled.False
                Else
                    btnDocumentEdit.Enabled = Krypton.Toolkit.ButtonEnabled.True
                    btnDocumentDelete.Enabled = Krypton.Toolkit.ButtonEnabled.True
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "LoadDocumentType", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboContactCategory from the named lookup and preselects the first entry. An empty
    ''' result leaves nothing selected.
    ''' </summary>
    Private Sub LoadContactCategories()
        Dim strQuery As String

        Try
            strQuery = "RETRIAL_SELECT_CATEGORIES"
            Call DatabaseModule.BindLookupControl(strQuery, cboContactCategory, False, False)

            If cboContactCategory.Items.Count > 0 Then
                cboContactCategory.SelectedIndex = 0
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "LoadSelectInvolvedAs", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' Re-reads the name parts into txtFullName through GuestFormModule, then reapplies and
    ''' highlights the default as LoadContactDetails does.
    ''' </summary>
    Private Sub RefreshFullName(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFullName.Click
        Try
            GuestFormModule.TransferGuestFields(FieldValues, txtFullName, Action)
            ApplyFullNameDefault()
            HighlightFullNameDefault()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "btnFullName_Click", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Hands the current phone slot, the button caption and the number box to GuestFormModule, then
    ''' refreshes the phone checkboxes.
    ''' </summary>
    Private Sub OnPhoneButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPhone.Click
        Try
            GuestFormModule.SaveGuestDetails(FieldValues, PrimaryPhoneChoice, btnPhone.Text, txtPhoneNumber)
            UpdatePhoneCheckboxes()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "btnPhone_Click", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The save runs first so that LoadAddressFields refills the controls from FieldValues after
    ''' the module has handled it. The defaults are applied and highlighted last.
    ''' </summary>
    Private Sub OnAddressButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddress.Click
        Try
            GuestFormModule.SaveGuestContact(FieldValues, PrimaryAddressChoice, btnAddress)
            LoadAddressFields(FieldValues, PrimaryAddressChoice)
            UpdateAddressCheckboxes()
            ApplyAddressDefaults()
            HighlightAddressDefaults()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "btnAddress_Click", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens GuestDocumentForm to add a document and reloads the grid only when the dialog returns
    ''' True.
    ''' </summary>
    Private Sub OnSearchClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentAdd.Click
        Dim nCount As Integer
        Dim nIndex As Integer
        Dim nRow As Integer
        Try
            nCount = 0
            ' Counts rows whose ISPRIMARY cell equals 1. For example, two such rows pass 2 to
            ' SetCardMode.
            For nRow = 0 To Me.dgDocumentType.RowCount - 1
                If Me.dgDocumentType("ISPRIMARY", nRow).Value = 1 Then
                    nCount = nCount + 1
                End If
            Next
            My.Forms.GuestDocumentForm.SetCardMode(nCount)

            ' One Action value passes the sequence number from FieldValues(2), _documentIndex and
            ' _pageCount. Any other Action passes _addressMode, with -1 and 0 in those places.
            If Action = Resources2.StringTable.GetString2(158656) Then
                My.Forms.GuestDocumentForm.SetSequenceNumber(CInt(Val(FieldValues(2))))
                nIndex = _documentIndex
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Action, 0, -1, nIndex, _pageCount, CInt(Val(FieldValues(2))), Nothing, Nothing, Nothing, 0) Then
                    LoadDocuments(False)
                    _hasChanges = True
                    ' After a successful add, _hasChanges marks the form as edited and the last
                    ' grid row is selected.
                    If Me.dgDocumentType.RowCount > 0 Then
                        SalesHelpers.SelectRowAndCell(dgDocumentType, Me.dgDocumentType.RowCount - 1)
                    End If
                End If
            Else
                nIndex = _addressMode
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Action, 0, -1, nIndex, -1, 0, Nothing, Nothing, Nothing, 0) Then
                    LoadDocuments(False)
                    _hasChanges = True
                    If Me.dgDocumentType.RowCount > 0 Then
                        SalesHelpers.SelectRowAndCell(dgDocumentType, Me.dgDocumentType.RowCount - 1)
                    End If
                End If
            End If

            ' Setting the My.Forms default instance to Nothing disposes it, so the next use
            ' creates a fresh form. An exception above skips this step.
            My.Forms.GuestDocumentForm = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & "btnDocumentAdd_Click", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
