' Presents a modal guest picker. The caller passes an active guest ID and two type filters, the
' dialog lists the matching guests in a grid, and it hands the chosen guest back once it closes.
' Each row selection runs a fixed sequence. EraseInfo resets every contact control to
' view-dependent defaults, GetGuestInfo copies the row into the integer-keyed dictionary
' vdictGuestInfo, FillGuestInfo derives the phone, address and email displays from it, and then
' the picture and stored documents are loaded. The phone, address and email menus each keep a
' current-type field and a primary-type field, and their click handlers switch the shown entry and
' re-derive the primary checkbox from those two numbers. Closing through OK, New Guest, Cancel or
' the window frame sets the selection fields that ShowGuestDialog copies into its ByRef arguments.
Imports Resources2

Public Class GuestListDialog

    ''' <summary>
    ''' Prefix joined to a per-routine suffix when reporting errors through AppState.HandleError, so
    ''' each report names this dialog and the routine that failed.
    ''' </summary>
    Private vcfMessage As String = "GuestListDialog.vb"
    ''' <summary>
    ''' Guest ID supplied by the caller; LoadGuestList splices it into the list query.
    ''' </summary>
    Private vsstrActiveGuestID As String = ""
    ''' <summary>
    ''' Working copy of the selected grid row, keyed 1 to 91, with every value stored as a string.
    ''' Key 2 is the guest ID and keys 3 to 7 build the full name. Keys 9–13, 29–33 and 54–58 are
    ''' the business, home and other address parts. Keys 69, 70 and 74 are the primary address,
    ''' phone and email types, 71–73 are the three email entries, and 84 is the company name.
    ''' </summary>
    Private vdictGuestInfo As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Optional filter from the caller; when it is empty, its clause is left out of the list query.
    ''' </summary>
    Private vsbAllSelectedGuestsType As String = ""
    ''' <summary>
    ''' Second filter from the caller, always appended to the list query.
    ''' </summary>
    Private vsbAllValidGuestTypes As String = ""
    ''' <summary>
    ''' Held False while the Load handler runs and set True once it finishes.
    ''' </summary>
    Private vblnLoading As Boolean = False
    ''' <summary>
    ''' Set by EraseInfo to 1 when AppState.ViewIndex is 2 and to 2 otherwise; FillGuestInfo
    ''' compares the guest's primary address type with it to tick chkPrimary.
    ''' </summary>
    Private vsplPrimaryPhoneNoType As Integer
    Private vsplPrimaryAddressType As Integer
    ''' <summary>
    ''' Guest ID handed back through ShowGuestDialog: 0 after New Guest, or key 2 of the selected
    ''' row after OK.
    ''' </summary>
    Private vsplGuestSelectionID As Integer
    ''' <summary>
    ''' True only after New Guest; it stops FormClosing from marking the dialog as dismissed.
    ''' </summary>
    Private vblnNewGuestSelected As Boolean = False
    ''' <summary>
    ''' Copied into the caller's NewGuestSelected. It is True after Cancel or a close with no guest
    ''' chosen, and False after OK or New Guest.
    ''' </summary>
    Private vblnGuestSelected As Boolean = False
    ''' <summary>
    ''' Phone entry currently shown, numbered 1 to 9 in this order: business 1, business 2, business
    ''' fax, home 1, home 2, home fax, mobile, other phone, other fax. The same numbers are passed
    ''' to BuildGuestPhone.
    ''' </summary>
    Private vintContactPhoneType As Integer
    ''' <summary>
    ''' Address currently shown: 1 business, 2 home, 3 other, matching the cases of
    ''' FillGuestAddress.
    ''' </summary>
    Private vintContactAddressType As Integer
    ''' <summary>
    ''' Email currently shown: 1 business, 2 home, 3 other, matching dictionary keys 71, 72 and 73.
    ''' </summary>
    Private vintContactEmailType As Integer
    ''' <summary>
    ''' Cached display strings for the nine phone entries; an empty string means the entry has no
    ''' number and its menu item stays unticked.
    ''' </summary>
    Private vstrBusinessPhoneNo1 As String = ""
    Private vstrBusinessPhoneNo2 As String = ""
    Private vstrBusinessFaxNo As String = ""
    Private vstrHomePhoneNo1 As String = ""
    Private vstrHomePhoneNo2 As String = ""
    Private vstrHomeFaxNo As String = ""
    Private vstrMobileNo As String = ""
    Private vstrOtherPhoneNo As String = ""
    Private vstrOtherFaxNo As String = ""
    ''' <summary>
    ''' Cached email strings; they hold Nothing until EraseInfo or FillGuestInfo assigns them.
    ''' </summary>
    Private vstrBusinessEmail As String
    Private vstrHomeEmail As String
    Private vstrOtherEmail As String
    ''' <summary>
    ''' Type numbers marked as primary for phone, address and email. A value of 0 means none is
    ''' marked, which leaves the matching primary checkbox enabled on every entry.
    ''' </summary>
    Private vintPhonePrimary As Integer
    Private vintAddressPrimary As Integer
    Private vintEmailPrimary As Integer


    ''' <summary>
    ''' ShowDialog blocks, so the two ByRef outputs are written only after the form has closed and
    ''' its handlers have set the selection fields. The caller's NewGuestSelected receives
    ''' vblnGuestSelected. After OK it is False together with the row's ID, after New Guest it is
    ''' False together with ID 0, and after Cancel it is True.
    ''' </summary>
    Public Sub ShowGuestDialog(ByVal CurrentGuestID As String, ByVal CurrentGuest As String, ByVal BranchStores As String, ByRef GuestSelectionID As Integer, ByRef NewGuestSelected As Boolean)
        vsstrActiveGuestID = CurrentGuestID
        vsbAllSelectedGuestsType = CurrentGuest
        vsbAllValidGuestTypes = BranchStores
        Me.ShowDialog()
        GuestSelectionID = vsplGuestSelectionID
        NewGuestSelected = vblnGuestSelected
    End Sub
    ''' <summary>
    ''' Builds the list query from fixed text pieces plus the temp folder, the active guest ID and
    ''' the two type filters, binds the result to dgList, and then leaves only three columns
    ''' visible.
    ''' </summary>
    Private Sub LoadGuestList()
        Dim strSQLString As String = ""
        Dim intColumnCount As Integer
        Try
            strSQLString = StringTable.GetString2(197372) & AppState.TempFolder & StringTable.GetString2(197376) & vsstrActiveGuestID & StringTable.GetString2(197380)
            ' An empty filter skips this clause entirely, so its surrounding text pieces are added
            ' only together with a value.
            If vsbAllSelectedGuestsType <> "" Then
                strSQLString = strSQLString & StringTable.GetString2(197384) & vsbAllSelectedGuestsType & StringTable.GetString2(197388)
            End If
            strSQLString = strSQLString & StringTable.GetString2(197392) & vsbAllValidGuestTypes & StringTable.GetString2(197396)
            ' The column names used below must exist in the query result; a missing name makes the
            ' lookup fail, and the error is reported through HandleError.
            DatabaseModule.BindGridFromQuery(strSQLString, dgList, False)

            With dgList
                ' Every column is hidden first, so only the columns named below stay visible,
                ' whatever the query returns.
                For intColumnCount = 0 To .ColumnCount - 1
                    .Columns(intColumnCount).Visible = False
                Next
                .Columns(StringTable.GetString2(197400)).Visible = True
                .Columns(StringTable.GetString2(197404)).Visible = True
                .Columns(StringTable.GetString2(197408)).Visible = True
                ' Two columns get fixed widths before the remaining width is given to the last
                ' one.
                .Columns(StringTable.GetString2(197412)).Width = 100
                .Columns(StringTable.GetString2(197416)).Width = 80
                ' This column takes whatever width is left in the grid after the others, computed
                ' by the helper from the column's index and a margin of 14.
                .Columns(StringTable.GetString2(197420)).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, .Columns(StringTable.GetString2(197424)).Index, 14)
                .Columns(StringTable.GetString2(197428)).HeaderText = StringTable.GetString2(197432)
                .Columns(StringTable.GetString2(197436)).HeaderText = StringTable.GetString2(197440)
                .Columns(StringTable.GetString2(197444)).HeaderText = StringTable.GetString2(197448)
                ' The secondary heading shows the loaded row count followed by a fixed text; for
                ' example, 12 rows give "12" followed by that text.
                hgGuestList.ValuesSecondary.Heading = dgList.RowCount & StringTable.GetString2(197452)
            End With
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(197456), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the category lookup and the three-item cboPrimary list. It is called only from Load;
    ''' calling it again would add the three items a second time.
    ''' </summary>
    Private Sub LoadGuestCategory()
        Dim strSQLString As String = ""

        Try

            strSQLString = StringTable.GetString2(197460)
            strSQLString = StringTable.GetString2(197464) & strSQLString
            DatabaseModule.BindLookupControl(strSQLString, cboGuestCategory, False, False)
            ' The first category is selected only when the lookup returned rows; an empty lookup
            ' leaves the combo with no selection.
            If cboGuestCategory.Items.Count > 0 Then cboGuestCategory.SelectedIndex = 0

            With cboPrimary
                ' The shared loading flag is held True while the items are added and set back to
                ' False before leaving.
                AppState.IsLoadingList = True
                .Items.Add(Localizer.GetText(372, StringTable.GetString2(197468)))
                .Items.Add(Localizer.GetText(371, StringTable.GetString2(197472)))
                .Items.Add(Localizer.GetText(369, StringTable.GetString2(197476)))
                ' Index 1, the second of the three items, is the default; EraseInfo later moves it
                ' to 0 or 1 depending on AppState.ViewIndex.
                .SelectedIndex = 1
                AppState.IsLoadingList = False
            End With

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(197480), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets every contact control and cache to empty, then picks view-dependent defaults. With
    ''' AppState.ViewIndex 2, business phone 1, the business address and the business email become
    ''' current and primary; otherwise the home entries do. It runs before GetGuestInfo on each
    ''' selection, so no value from the previous guest survives in the caches or text boxes.
    ''' </summary>
    Private Sub EraseInfo()
        Dim strSQLString As String = ""

        Try
            If cboGuestCategory.Items.Count > 0 Then cboGuestCategory.SelectedIndex = 0
            ' cboPrimary goes back to index 1 and chkPrimary is cleared and enabled; both are set
            ' again at the end of this routine.
            cboPrimary.SelectedIndex = 1
            chkPrimary.Checked = False
            chkPrimary.Enabled = True

            '**BEGIN: Used to keep track of the current primary phone No.
            vintPhonePrimary = 0
            vintPhonePrimary = 0
            vstrBusinessPhoneNo1 = ""
            ' With the cache just emptied, each menu item ends up unticked; the expression has the
            ' same form FillGuestInfo uses to tick an item only when its number is non-empty.
            tsmBusinessPhoneNo1.Checked = IIf(vstrBusinessPhoneNo1 = "", False, True)
            vstrBusinessPhoneNo2 = ""
            tsmBusinessPhoneNo2.Checked = IIf(vstrBusinessPhoneNo2 = "", False, True)
            vstrBusinessFaxNo = ""
            tsmBusinessFaxNo.Checked = IIf(vstrBusinessFaxNo = "", False, True)
            vstrHomePhoneNo1 = ""
            tsmHomePhoneNo1.Checked = IIf(vstrHomePhoneNo1 = "", False, True)
            vstrHomePhoneNo2 = ""
            tsmHomePhoneNo2.Checked = IIf(vstrHomePhoneNo2 = "", False, True)
            vstrHomeFaxNo = ""
            tsmHomeFaxNo.Checked = IIf(vstrHomeFaxNo = "", False, True)
            vstrMobileNo = ""
            tsmMobileNo.Checked = IIf(vstrMobileNo = "", False, True)
            vstrOtherPhoneNo = ""
            tsmOtherPhoneNo.Checked = IIf(vstrOtherPhoneNo = "", False, True)
            vstrOtherFaxNo = ""
            tsmOtherFaxNo.Checked = IIf(vstrOtherFaxNo = "", False, True)
            ' Type 1 with the business phone 1 caption is the blank-state choice; the
            ' view-dependent block below may change it to 4.
            vintContactPhoneType = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text & " >>"
            txtPhoneNumber.Text = ""
            chkPrimaryPhoneNo.Enabled = True
            chkPrimaryPhoneNo.Checked = False
            '**END: Used to keep track of the current primary phone No.

            '**BEGIN: Used to keep track of the current primary address.

            vintAddressPrimary = 0
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtZipCode.Text = ""
            txtCountry.Text = ""
            ' Address type 1 with the business caption is the starting point before the
            ' view-dependent choice below.
            vintContactAddressType = 1
            btnAddress.Text = tsmBusinessAdd.Text & " >>"
            ' The emptied address boxes are refilled with the AppState defaults and then greyed by
            ' ShowVeryLightedText, which must run after the defaults are written.
            ResetAddressDefaults()
            ShowVeryLightedText()
            chkPrimaryAddress.Enabled = True
            chkPrimaryAddress.Checked = False
            '**END: Used to keep track of the current primary address.


            '**BEGIN: Used to keep track of the current primary email.
            vintEmailPrimary = 0
            vstrBusinessEmail = ""
            tsmBusinessEmail.Checked = IIf(vstrBusinessEmail = "", False, True)
            vstrHomeEmail = ""
            tsmHomeEmail.Checked = IIf(vstrHomeEmail = "", False, True)
            vstrOtherEmail = ""
            tsmOtherEmail.Checked = IIf(vstrOtherEmail = "", False, True)
            vintContactEmailType = 1
            ' The email caption is reset from a localized text rather than a menu item; the
            ' view-dependent block below replaces it again.
            btnEmail.Text = Localizer.GetText(497, StringTable.GetString2(197492))
            txtEmail.Text = ""
            chkPrimaryEmail.Enabled = True
            chkPrimaryEmail.Checked = False
            '**END: Used to keep track of the current primary email.

            If AppState.ViewIndex = 2 Then
                vintContactPhoneType = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " >>"
                txtPhoneNumber.Text = vstrBusinessPhoneNo1
            Else
                vintContactPhoneType = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & " >>"
                txtPhoneNumber.Text = vstrHomePhoneNo1
            End If
            ' The default phone chosen above is made the primary one at once, so its checkbox is
            ' ticked.
            chkPrimaryPhoneNo.Checked = True
            vintPhonePrimary = vintContactPhoneType
            ' On the first call the dictionary is empty and this indexer adds the key.
            ' GetGuestInfo, called next by dgList_SelectionChanged, clears the dictionary, so
            ' these entries hold only until then.
            vdictGuestInfo(70) = vintPhonePrimary

            If AppState.ViewIndex = 2 Then
                vintContactAddressType = 1
                btnAddress.Text = tsmBusinessAdd.Text & " >>"
                ' Copies the default country text now in the address box into the business or home
                ' country key.
                vdictGuestInfo(13) = txtCountry.Text
            Else
                vintContactAddressType = 2
                btnAddress.Text = tsmHomeAdd.Text & " >>"
                vdictGuestInfo(33) = txtCountry.Text
            End If
            chkPrimaryAddress.Checked = True
            vintAddressPrimary = vintContactAddressType
            vdictGuestInfo(69) = vintAddressPrimary

            'primary email
            If AppState.ViewIndex = 2 Then
                vintContactEmailType = 1
                btnEmail.Text = tsmBusinessEmail.Text & " >>"
                txtEmail.Text = vstrBusinessEmail
            Else
                vintContactEmailType = 2
                btnEmail.Text = tsmHomeEmail.Text & " >>"
                txtEmail.Text = vstrHomeEmail
            End If
            chkPrimaryEmail.Checked = True
            vintEmailPrimary = vintContactEmailType
            vdictGuestInfo(74) = vintEmailPrimary

            ' cboPrimary and vsplPrimaryPhoneNoType follow the view: 0 and 1 for view 2, and 1 and
            ' 2 otherwise. The address primary type is then copied from the phone one.
            If AppState.ViewIndex = 2 Then
                cboPrimary.SelectedIndex = 0
                vsplPrimaryPhoneNoType = 1
            Else
                cboPrimary.SelectedIndex = 1
                vsplPrimaryPhoneNoType = 2
            End If
            vsplPrimaryAddressType = vsplPrimaryPhoneNoType
            chkPrimary.Checked = True

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(197520), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies one grid row into vdictGuestInfo by column name; keys 1 and 88 to 91 are created
    ''' empty and never filled here. DBNull becomes "" for text columns, -1 for a few numeric ones,
    ''' and 0 for columns 69, 70, 74 and 87, all stored as strings.
    ''' </summary>
    Private Sub GetGuestInfo(ByVal dgRow As DataGridViewRow)
        Dim intColCount As Integer

        Try


            ' Clearing and re-adding keys 1 to 91 means every later read by index finds its key,
            ' even for columns that are not filled below.
            vdictGuestInfo.Clear()
            For intColCount = 1 To 91
                vdictGuestInfo.Add(intColCount, "")
            Next
            With vdictGuestInfo
                ' IIf evaluates both branches, so the cell value is read even when it is DBNull;
                ' only the chosen result is stored.
                .Item(2) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197524)).Value), "", dgRow.Cells(StringTable.GetString2(197528)).Value)
                .Item(3) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197532)).Value), "", dgRow.Cells(StringTable.GetString2(197536)).Value)
                .Item(4) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197540)).Value), "", dgRow.Cells(StringTable.GetString2(197544)).Value)
                .Item(5) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197548)).Value), "", dgRow.Cells(StringTable.GetString2(197552)).Value)
                .Item(6) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197556)).Value), "", dgRow.Cells(StringTable.GetString2(197560)).Value)
                .Item(7) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197564)).Value), "", dgRow.Cells(StringTable.GetString2(197568)).Value)
                .Item(8) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197572)).Value), "", dgRow.Cells(StringTable.GetString2(197576)).Value)
                .Item(9) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197580)).Value), "", dgRow.Cells(StringTable.GetString2(197584)).Value)
                .Item(10) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197588)).Value), "", dgRow.Cells(StringTable.GetString2(197592)).Value)
                .Item(11) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197596)).Value), "", dgRow.Cells(StringTable.GetString2(197600)).Value)
                .Item(12) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197604)).Value), "", dgRow.Cells(StringTable.GetString2(197608)).Value)
                .Item(13) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197612)).Value), "", dgRow.Cells(StringTable.GetString2(197616)).Value)
                ' A DBNull here yields -1 instead of "", which the dictionary stores as the string
                ' "-1".
                .Item(14) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197620)).Value), -1, dgRow.Cells(StringTable.GetString2(197624)).Value)
                .Item(15) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197628)).Value), "", dgRow.Cells(StringTable.GetString2(197632)).Value)
                .Item(16) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197636)).Value), "", dgRow.Cells(StringTable.GetString2(197640)).Value)
                .Item(17) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197644)).Value), "", dgRow.Cells(StringTable.GetString2(197648)).Value)
                .Item(18) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197652)).Value), "", dgRow.Cells(StringTable.GetString2(197656)).Value)
                .Item(19) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197660)).Value), -1, dgRow.Cells(StringTable.GetString2(197664)).Value)
                .Item(20) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197668)).Value), "", dgRow.Cells(StringTable.GetString2(197672)).Value)
                .Item(21) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197676)).Value), "", dgRow.Cells(StringTable.GetString2(197680)).Value)
                .Item(22) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197684)).Value), "", dgRow.Cells(StringTable.GetString2(197688)).Value)
                .Item(23) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197692)).Value), "", dgRow.Cells(StringTable.GetString2(197696)).Value)
                .Item(24) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197700)).Value), -1, dgRow.Cells(StringTable.GetString2(197704)).Value)
                .Item(25) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197708)).Value), "", dgRow.Cells(StringTable.GetString2(197712)).Value)
                .Item(26) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197716)).Value), "", dgRow.Cells(StringTable.GetString2(197720)).Value)
                .Item(27) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197724)).Value), "", dgRow.Cells(StringTable.GetString2(197728)).Value)
                .Item(28) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197732)).Value), "", dgRow.Cells(StringTable.GetString2(197736)).Value)
                .Item(29) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197740)).Value), "", dgRow.Cells(StringTable.GetString2(197744)).Value)
                .Item(30) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197748)).Value), "", dgRow.Cells(StringTable.GetString2(197752)).Value)
                .Item(31) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197756)).Value), "", dgRow.Cells(StringTable.GetString2(197760)).Value)
                .Item(32) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197764)).Value), "", dgRow.Cells(StringTable.GetString2(197768)).Value)
                .Item(33) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197772)).Value), "", dgRow.Cells(StringTable.GetString2(197776)).Value)
                .Item(34) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197780)).Value), -1, dgRow.Cells(StringTable.GetString2(197784)).Value)
                .Item(35) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197788)).Value), "", dgRow.Cells(StringTable.GetString2(197792)).Value)
                .Item(36) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197796)).Value), "", dgRow.Cells(StringTable.GetString2(197800)).Value)
                .Item(37) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197804)).Value), "", dgRow.Cells(StringTable.GetString2(197808)).Value)
                .Item(38) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197812)).Value), "", dgRow.Cells(StringTable.GetString2(197816)).Value)
                .Item(39) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197820)).Value), -1, dgRow.Cells(StringTable.GetString2(197824)).Value)
                .Item(40) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197828)).Value), "", dgRow.Cells(StringTable.GetString2(197832)).Value)
                .Item(41) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197836)).Value), "", dgRow.Cells(StringTable.GetString2(197840)).Value)
                .Item(42) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197844)).Value), "", dgRow.Cells(StringTable.GetString2(197848)).Value)
                .Item(43) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197852)).Value), "", dgRow.Cells(StringTable.GetString2(197856)).Value)
                .Item(44) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197860)).Value), -1, dgRow.Cells(StringTable.GetString2(197864)).Value)
                .Item(45) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197868)).Value), "", dgRow.Cells(StringTable.GetString2(197872)).Value)
                .Item(46) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197876)).Value), "", dgRow.Cells(StringTable.GetString2(197880)).Value)
                .Item(47) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197884)).Value), "", dgRow.Cells(StringTable.GetString2(197888)).Value)
                .Item(48) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197892)).Value), "", dgRow.Cells(StringTable.GetString2(197896)).Value)
                .Item(49) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197900)).Value), -1, dgRow.Cells(StringTable.GetString2(197904)).Value)
                .Item(50) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197908)).Value), "", dgRow.Cells(StringTable.GetString2(197912)).Value)
                .Item(51) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197916)).Value), "", dgRow.Cells(StringTable.GetString2(197920)).Value)
                .Item(52) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197924)).Value), "", dgRow.Cells(StringTable.GetString2(197928)).Value)
                .Item(53) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197932)).Value), "", dgRow.Cells(StringTable.GetString2(197936)).Value)
                .Item(54) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197940)).Value), "", dgRow.Cells(StringTable.GetString2(197944)).Value)
                .Item(55) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197948)).Value), "", dgRow.Cells(StringTable.GetString2(197952)).Value)
                .Item(56) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197956)).Value), "", dgRow.Cells(StringTable.GetString2(197960)).Value)
                .Item(57) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197964)).Value), "", dgRow.Cells(StringTable.GetString2(197968)).Value)
                .Item(58) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197972)).Value), "", dgRow.Cells(StringTable.GetString2(197976)).Value)
                .Item(59) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197980)).Value), -1, dgRow.Cells(StringTable.GetString2(197984)).Value)
                .Item(60) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197988)).Value), "", dgRow.Cells(StringTable.GetString2(197992)).Value)
                .Item(61) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(197996)).Value), "", dgRow.Cells(StringTable.GetString2(198000)).Value)
                .Item(62) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198004)).Value), "", dgRow.Cells(StringTable.GetString2(198008)).Value)
                .Item(63) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198012)).Value), "", dgRow.Cells(StringTable.GetString2(198016)).Value)
                .Item(64) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198020)).Value), -1, dgRow.Cells(StringTable.GetString2(198024)).Value)
                .Item(65) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198028)).Value), "", dgRow.Cells(StringTable.GetString2(198032)).Value)
                .Item(66) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198036)).Value), "", dgRow.Cells(StringTable.GetString2(198040)).Value)
                .Item(67) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198044)).Value), "", dgRow.Cells(StringTable.GetString2(198048)).Value)
                .Item(68) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198052)).Value), "", dgRow.Cells(StringTable.GetString2(198056)).Value)
                .Item(69) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198060)).Value), 0, dgRow.Cells(StringTable.GetString2(198064)).Value)
                .Item(70) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198068)).Value), 0, dgRow.Cells(StringTable.GetString2(198072)).Value)
                .Item(71) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198076)).Value), "", dgRow.Cells(StringTable.GetString2(198080)).Value)
                .Item(72) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198084)).Value), "", dgRow.Cells(StringTable.GetString2(198088)).Value)
                .Item(73) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198092)).Value), "", dgRow.Cells(StringTable.GetString2(198096)).Value)
                .Item(74) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198100)).Value), 0, dgRow.Cells(StringTable.GetString2(198104)).Value)
                .Item(75) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198108)).Value), "", dgRow.Cells(StringTable.GetString2(198112)).Value)
                .Item(76) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198116)).Value), "", dgRow.Cells(StringTable.GetString2(198120)).Value)
                .Item(77) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198124)).Value), "", dgRow.Cells(StringTable.GetString2(198128)).Value)
                ' This column is stored as 1 or 0 from a boolean test; DBNull also gives 0, so a
                ' missing value and False look the same.
                If IsDBNull(dgRow.Cells(StringTable.GetString2(198132)).Value) Then
                    .Item(78) = 0
                Else
                    .Item(78) = IIf(dgRow.Cells(StringTable.GetString2(198136)).Value = True, 1, 0)
                End If
                .Item(79) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198140)).Value), "", dgRow.Cells(StringTable.GetString2(198144)).Value)
                .Item(80) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198148)).Value), "", dgRow.Cells(StringTable.GetString2(198152)).Value)
                .Item(81) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198156)).Value), "", dgRow.Cells(StringTable.GetString2(198160)).Value)
                .Item(82) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198164)).Value), "", dgRow.Cells(StringTable.GetString2(198168)).Value)
                .Item(83) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198172)).Value), "", dgRow.Cells(StringTable.GetString2(198176)).Value)
                .Item(84) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198180)).Value), "", dgRow.Cells(StringTable.GetString2(198184)).Value)
                .Item(85) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198188)).Value), "", dgRow.Cells(StringTable.GetString2(198192)).Value)
                .Item(86) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198196)).Value), "", dgRow.Cells(StringTable.GetString2(198200)).Value)
                .Item(87) = IIf(IsDBNull(dgRow.Cells(StringTable.GetString2(198204)).Value), 0, dgRow.Cells(StringTable.GetString2(198208)).Value)
            End With
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198212), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns vdictGuestInfo into the detail panel and must run after GetGuestInfo. For each contact
    ''' group it caches the entries, ticks the menu items that have data, and shows the first
    ''' non-empty entry in a fixed order. If no entry has data it falls back to the view default,
    ''' and it finally sets the primary checkbox from the stored primary type.
    ''' </summary>
    Private Sub FillGuestInfo()
        Try
            ' chkPrimary is compared only for a positive guest ID. For example, key 69 "2" with
            ' vsplPrimaryPhoneNoType 2 ticks it. When key 69 is 0 the box stays enabled; otherwise
            ' it is enabled only when ticked.
            If vdictGuestInfo(2) > 0 Then
                vsplPrimaryAddressType = Val(vdictGuestInfo(69))
                If vsplPrimaryAddressType = vsplPrimaryPhoneNoType Then
                    chkPrimary.Checked = True
                Else
                    chkPrimary.Checked = False
                End If
                If vsplPrimaryAddressType = 0 Then
                    chkPrimary.Enabled = True
                Else
                    chkPrimary.Enabled = chkPrimary.Checked
                End If
            End If

            '****This will fill the first Name column
            txtFullName.Text = Trim((vdictGuestInfo(3) & " " & vdictGuestInfo(4) & " " & vdictGuestInfo(5) & " " & vdictGuestInfo(6) & " " & vdictGuestInfo(7)))

            ' Key 84 holds the company name column copied from the row.
            txtCompanyName.Text = vdictGuestInfo(84)
            ' Val turns the stored string into a number; "" or non-numeric text gives 0, meaning
            ' no primary phone.
            vintPhonePrimary = Val(vdictGuestInfo(70))

            ' BuildGuestPhone assembles each of the nine entries from the dictionary by its type
            ' number. The result both fills the cache and decides whether the menu item is ticked.
            vstrBusinessPhoneNo1 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 1)
            tsmBusinessPhoneNo1.Checked = IIf(vstrBusinessPhoneNo1 = "", False, True)
            vstrBusinessPhoneNo2 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 2)
            tsmBusinessPhoneNo2.Checked = IIf(vstrBusinessPhoneNo2 = "", False, True)
            vstrBusinessFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 3)
            tsmBusinessFaxNo.Checked = IIf(vstrBusinessFaxNo = "", False, True)
            vstrHomePhoneNo1 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 4)
            tsmHomePhoneNo1.Checked = IIf(vstrHomePhoneNo1 = "", False, True)
            vstrHomePhoneNo2 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 5)
            tsmHomePhoneNo2.Checked = IIf(vstrHomePhoneNo2 = "", False, True)
            vstrHomeFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 6)
            tsmHomeFaxNo.Checked = IIf(vstrHomeFaxNo = "", False, True)
            vstrMobileNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 7)
            tsmMobileNo.Checked = IIf(vstrMobileNo = "", False, True)
            vstrOtherPhoneNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 8)
            tsmOtherPhoneNo.Checked = IIf(vstrOtherPhoneNo = "", False, True)
            vstrOtherFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 9)
            tsmOtherFaxNo.Checked = IIf(vstrOtherFaxNo = "", False, True)

            ' The first non-empty entry in type order 1 to 9 is shown. For example, with only a
            ' mobile number and home phone 2 filled, type 5 wins because it comes before 7.
            If vstrBusinessPhoneNo1 <> "" Then
                vintContactPhoneType = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " >>"
                txtPhoneNumber.Text = vstrBusinessPhoneNo1
            ElseIf vstrBusinessPhoneNo2 <> "" Then
                vintContactPhoneType = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & " >>"
                txtPhoneNumber.Text = vstrBusinessPhoneNo2
            ElseIf vstrBusinessFaxNo <> "" Then
                vintContactPhoneType = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & " >>"
                txtPhoneNumber.Text = vstrBusinessFaxNo
            ElseIf vstrHomePhoneNo1 <> "" Then
                vintContactPhoneType = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & " >>"
                txtPhoneNumber.Text = vstrHomePhoneNo1
            ElseIf vstrHomePhoneNo2 <> "" Then
                vintContactPhoneType = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & " >>"
                txtPhoneNumber.Text = vstrHomePhoneNo2
            ElseIf vstrHomeFaxNo <> "" Then
                vintContactPhoneType = 6
                btnPhone.Text = tsmHomeFaxNo.Text & " >>"
                txtPhoneNumber.Text = vstrHomeFaxNo
            ElseIf vstrMobileNo <> "" Then
                vintContactPhoneType = 7
                btnPhone.Text = tsmMobileNo.Text & " >>"
                txtPhoneNumber.Text = vstrMobileNo
            ElseIf vstrOtherPhoneNo <> "" Then
                vintContactPhoneType = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & " >>"
                txtPhoneNumber.Text = vstrOtherPhoneNo
            ElseIf vstrOtherFaxNo <> "" Then
                vintContactPhoneType = 9
                btnPhone.Text = tsmOtherFaxNo.Text & " >>"
                txtPhoneNumber.Text = vstrOtherFaxNo
            Else
                ' When no number exists at all, the view chooses between business phone 1 and home
                ' phone 1, and the address boxes also receive their defaults.
                If AppState.ViewIndex = 2 Then
                    vintContactPhoneType = 1
                    btnPhone.Text = tsmBusinessPhoneNo1.Text & " >>"
                    txtPhoneNumber.Text = vstrBusinessPhoneNo1
                Else
                    vintContactPhoneType = 4
                    btnPhone.Text = tsmHomePhoneNo1.Text & " >>"
                    txtPhoneNumber.Text = vstrHomePhoneNo1
                End If
                ResetAddressDefaults()
            End If
            ShowVeryLightedText()
            ' The box is ticked only when the shown entry is the stored primary. Primary 4 with
            ' shown type 4 ticks it. Primary 1 with shown type 4 leaves it unticked and, because
            ' the primary is non-zero, disabled, so a second entry cannot be marked while another
            ' is primary.
            chkPrimaryPhoneNo.Checked = (vintPhonePrimary = vintContactPhoneType)

            If vintPhonePrimary = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If

            'Used to keep track of the current primary address.
            vintAddressPrimary = Val(vdictGuestInfo(69))
            ' An address counts as present when any of its five parts is non-empty; SetHasAddress
            ' uses the same rule.
            If Not vdictGuestInfo(9) = "" Or _
               Not vdictGuestInfo(10) = "" Or _
               Not vdictGuestInfo(11) = "" Or _
               Not vdictGuestInfo(12) = "" Or _
               Not vdictGuestInfo(13) = "" Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If
            If Not vdictGuestInfo(29) = "" Or _
                Not vdictGuestInfo(30) = "" Or _
                Not vdictGuestInfo(31) = "" Or _
                Not vdictGuestInfo(32) = "" Or _
                Not vdictGuestInfo(33) = "" Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If
            If Not vdictGuestInfo(54) = "" Or _
                Not vdictGuestInfo(55) = "" Or _
                Not vdictGuestInfo(56) = "" Or _
                Not vdictGuestInfo(57) = "" Or _
                Not vdictGuestInfo(58) = "" Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If
            ' The first address that has data, in the order business, home, other, is loaded into
            ' the text boxes.
            If tsmBusinessAdd.Checked = True Then
                vintContactAddressType = 1
                btnAddress.Text = tsmBusinessAdd.Text & " >>"
                FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            ElseIf tsmHomeAdd.Checked = True Then
                vintContactAddressType = 2
                btnAddress.Text = tsmHomeAdd.Text & " >>"
                FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            ElseIf tsmOtherAdd.Checked = True Then
                vintContactAddressType = 3
                btnAddress.Text = tsmOtherAdd.Text & " >>"
                FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            Else
                If AppState.ViewIndex = 2 Then
                    vintContactAddressType = 1
                    btnAddress.Text = tsmBusinessAdd.Text & " >>"
                    ' With no address at all, the country box's current text is written into the
                    ' business or home country key before the defaults are applied.
                    vdictGuestInfo(13) = txtCountry.Text
                Else
                    vintContactAddressType = 2
                    btnAddress.Text = tsmHomeAdd.Text & " >>"
                    vdictGuestInfo(33) = txtCountry.Text
                End If
                ResetAddressDefaults()
            End If
            ' Greying runs after any defaults are written, so a default value shows silver and
            ' real data shows black.
            ShowVeryLightedText()
            chkPrimaryAddress.Checked = (vintAddressPrimary = vintContactAddressType)

            If vintAddressPrimary = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If

            'primary email
            vintEmailPrimary = Val(vdictGuestInfo(74))
            ' Each email is read through LoadDocumentNumber with types 1 to 3, whereas the menu
            ' click handlers read keys 71 to 73 directly.
            vstrBusinessEmail = GuestFormModule.LoadDocumentNumber(vdictGuestInfo, 1)
            tsmBusinessEmail.Checked = IIf(vstrBusinessEmail = "", False, True)
            vstrHomeEmail = GuestFormModule.LoadDocumentNumber(vdictGuestInfo, 2)
            tsmHomeEmail.Checked = IIf(vstrHomeEmail = "", False, True)
            vstrOtherEmail = GuestFormModule.LoadDocumentNumber(vdictGuestInfo, 3)
            tsmOtherEmail.Checked = IIf(vstrOtherEmail = "", False, True)

            ' Emails follow the same first-non-empty rule as phones, in the order business, home,
            ' other; unlike the phone fallback, no address defaults are applied here.
            If vstrBusinessEmail <> "" Then
                vintContactEmailType = 1
                btnEmail.Text = tsmBusinessEmail.Text & " >>"
                txtEmail.Text = vstrBusinessEmail
            ElseIf vstrHomeEmail <> "" Then
                vintContactEmailType = 2
                btnEmail.Text = tsmHomeEmail.Text & " >>"
                txtEmail.Text = vstrHomeEmail
            ElseIf vstrOtherEmail <> "" Then
                vintContactEmailType = 3
                btnEmail.Text = tsmOtherEmail.Text & " >>"
                txtEmail.Text = vstrOtherEmail
            Else
                If AppState.ViewIndex = 2 Then
                    vintContactEmailType = 1
                    btnEmail.Text = tsmBusinessEmail.Text & " >>"
                    txtEmail.Text = vstrBusinessEmail
                Else
                    vintContactEmailType = 2
                    btnEmail.Text = tsmHomeEmail.Text & " >>"
                    txtEmail.Text = vstrHomeEmail
                End If

            End If
            ' The primary rule matches phones and addresses: ticked only when the types are equal,
            ' and enabled only when no primary is set or this entry is the primary.
            chkPrimaryEmail.Checked = (vintEmailPrimary = vintContactEmailType)

            If vintEmailPrimary = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198316), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the five parts of one address from the dictionary into the text boxes; a type other
    ''' than 1 to 3 leaves the boxes unchanged.
    ''' </summary>
    Private Sub FillGuestAddress(ByVal dicGuestInfo As Dictionary(Of Integer, String), ByVal intAddressType As Integer)
        Try
            Select Case intAddressType
                Case 1
                    txtStreet.Text = dicGuestInfo(9)
                    txtCity.Text = dicGuestInfo(10)
                    txtState.Text = dicGuestInfo(11)
                    txtZipCode.Text = dicGuestInfo(12)
                    txtCountry.Text = dicGuestInfo(13)
                Case 2
                    txtStreet.Text = dicGuestInfo(29)
                    txtCity.Text = dicGuestInfo(30)
                    txtState.Text = dicGuestInfo(31)
                    txtZipCode.Text = dicGuestInfo(32)
                    txtCountry.Text = dicGuestInfo(33)
                Case 3
                    txtStreet.Text = dicGuestInfo(54)
                    txtCity.Text = dicGuestInfo(55)
                    txtState.Text = dicGuestInfo(56)
                    txtZipCode.Text = dicGuestInfo(57)
                    txtCountry.Text = dicGuestInfo(58)
            End Select
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198320), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any address box that is empty, or already holds its default in any letter case, gets the
    ''' matching AppState value; other text is kept.
    ''' </summary>
    Private Sub ResetAddressDefaults()
        Try
            ' Comparing in upper case means a default stored as "abc" still matches "ABC", and the
            ' box is rewritten in the stored form.
            If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.Text = AppState.DevicePort
            If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.Text = AppState.DeviceModel
            If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.Text = AppState.DeviceSerial
            If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.Text = AppState.DeviceFirmware
            If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.Text = AppState.DeviceStatus

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198324), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Colours each address box silver when it holds its AppState default (ignoring case) and black
    ''' otherwise, so defaults stand apart visually from real data.
    ''' </summary>
    Private Sub ShowVeryLightedText()
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.StateCommon.Content.Color1 = System.Drawing.Color.Silver Else txtStreet.StateCommon.Content.Color1 = System.Drawing.Color.Black
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.StateCommon.Content.Color1 = System.Drawing.Color.Silver Else txtCity.StateCommon.Content.Color1 = System.Drawing.Color.Black
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.StateCommon.Content.Color1 = System.Drawing.Color.Silver Else txtState.StateCommon.Content.Color1 = System.Drawing.Color.Black
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.StateCommon.Content.Color1 = System.Drawing.Color.Silver Else txtZipCode.StateCommon.Content.Color1 = System.Drawing.Color.Black
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.StateCommon.Content.Color1 = System.Drawing.Color.Silver Else txtCountry.StateCommon.Content.Color1 = System.Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198328), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the cache and menu tick only for the email type that is current, reading key 71,
    ''' 72 or 73; the other two types are left as they are.
    ''' </summary>
    Private Sub SetBusinessEmail()
        Try
            Select Case vintContactEmailType
                Case 1
                    vstrBusinessEmail = vdictGuestInfo(71)
                    tsmBusinessEmail.Checked = IIf(vstrBusinessEmail = "", False, True)
                Case 2
                    vstrHomeEmail = vdictGuestInfo(72)
                    tsmHomeEmail.Checked = IIf(vstrHomeEmail = "", False, True)
                Case 3
                    vstrOtherEmail = vdictGuestInfo(73)
                    tsmOtherEmail.Checked = IIf(vstrOtherEmail = "", False, True)
            End Select
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198332), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Ticks chkPrimaryEmail when the current email type is the primary one. When a primary is set,
    ''' the box is enabled only on that entry; for example, primary 2 with shown type 3 gives an
    ''' unticked, disabled box.
    ''' </summary>
    Private Sub SetPrimaryEmail()

        Try
            If vintEmailPrimary = vintContactEmailType Then
                chkPrimaryEmail.Checked = True
            Else
                chkPrimaryEmail.Checked = False
            End If
            If vintEmailPrimary = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198336), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Re-checks only the address type currently shown, ticking or clearing its menu item by the
    ''' same five-part non-empty rule FillGuestInfo uses.
    ''' </summary>
    Private Sub SetHasAddress()
        Try

            Select Case vintContactAddressType
                Case 1
                    If Not vdictGuestInfo(9) = "" Or _
                           Not vdictGuestInfo(10) = "" Or _
                            Not vdictGuestInfo(11) = "" Or _
                            Not vdictGuestInfo(12) = "" Or _
                           Not vdictGuestInfo(13) = "" Then
                        tsmBusinessAdd.Checked = True
                    Else
                        tsmBusinessAdd.Checked = False
                    End If
                Case 2
                    If Not vdictGuestInfo(29) = "" Or _
                            Not vdictGuestInfo(30) = "" Or _
                            Not vdictGuestInfo(31) = "" Or _
                            Not vdictGuestInfo(32) = "" Or _
                            Not vdictGuestInfo(33) = "" Then
                        tsmHomeAdd.Checked = True
                    Else
                        tsmHomeAdd.Checked = False
                    End If
                Case 3
                    If Not vdictGuestInfo(54) = "" Or _
                            Not vdictGuestInfo(55) = "" Or _
                            Not vdictGuestInfo(56) = "" Or _
                            Not vdictGuestInfo(57) = "" Or _
                            Not vdictGuestInfo(58) = "" Then
                        tsmOtherAdd.Checked = True
                    Else
                        tsmOtherAdd.Checked = False
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198340), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the primary rule to addresses: ticked when the shown type is the primary, and
    ''' enabled when no primary (0) exists or when ticked.
    ''' </summary>
    Private Sub SetPrimaryAddress()

        Try
            If vintAddressPrimary = vintContactAddressType Then
                chkPrimaryAddress.Checked = True
            Else
                chkPrimaryAddress.Checked = False
            End If
            If vintAddressPrimary = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = chkPrimaryAddress.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198344), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the cache and menu tick for the current phone type only, through BuildGuestPhone; a
    ''' type outside 1 to 9 does nothing.
    ''' </summary>
    Private Sub SetBusinessPhone()
        Try
            Select Case vintContactPhoneType

                Case 1
                    vstrBusinessPhoneNo1 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 1)
                    tsmBusinessPhoneNo1.Checked = IIf(vstrBusinessPhoneNo1 = "", False, True)
                Case 2
                    vstrBusinessPhoneNo2 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 2)
                    tsmBusinessPhoneNo2.Checked = IIf(vstrBusinessPhoneNo2 = "", False, True)
                Case 3
                    vstrBusinessFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 3)
                    tsmBusinessFaxNo.Checked = IIf(vstrBusinessFaxNo = "", False, True)
                Case 4
                    vstrHomePhoneNo1 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 4)
                    tsmHomePhoneNo1.Checked = IIf(vstrHomePhoneNo1 = "", False, True)
                Case 5
                    vstrHomePhoneNo2 = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 5)
                    tsmHomePhoneNo2.Checked = IIf(vstrHomePhoneNo2 = "", False, True)
                Case 6
                    vstrHomeFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 6)
                    tsmHomeFaxNo.Checked = IIf(vstrHomeFaxNo = "", False, True)
                Case 7
                    vstrMobileNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 7)
                    tsmMobileNo.Checked = IIf(vstrMobileNo = "", False, True)
                Case 8
                    vstrOtherPhoneNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 8)
                    tsmOtherPhoneNo.Checked = IIf(vstrOtherPhoneNo = "", False, True)
                Case 9
                    vstrOtherFaxNo = GuestFormModule.BuildGuestPhone(vdictGuestInfo, 9)
                    tsmOtherFaxNo.Checked = IIf(vstrOtherFaxNo = "", False, True)
            End Select

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198348), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the primary rule to phones; for example, vintPhonePrimary 0 leaves the box enabled
    ''' for every entry.
    ''' </summary>
    Private Sub SetPrimaryPhone()

        Try
            If vintPhonePrimary = vintContactPhoneType Then
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If
            If vintPhonePrimary = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198352), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the picture and, for a positive guest ID, looks for an image file named from the
    ''' folder prefix, the integer ID and a fixed suffix.
    ''' </summary>
    Public Sub LoadGuestPicture()
        Dim strGuestPictureFileName As String = ""

        Try
            picGuestPicture.Image = Nothing
            If Val(vdictGuestInfo(2)) > 0 Then
                ' When AppSettings.ShowParameters is set, the branch name is placed inside the
                ' path, so images are looked up per branch.
                If Not AppSettings.ShowParameters Then
                    strGuestPictureFileName = AppState.GuestImageFolder & StringTable.GetString2(198356)
                Else
                    strGuestPictureFileName = AppState.GuestImageFolder & StringTable.GetString2(198360) & AppState.BranchName & StringTable.GetString2(198364)
                End If
                ' ImageLocation is set only when the file exists, so a missing file leaves the
                ' picture box empty instead of raising an error.
                If System.IO.File.Exists(strGuestPictureFileName & CInt(vdictGuestInfo(2)) & StringTable.GetString2(198368)) Then
                    picGuestPicture.ImageLocation = strGuestPictureFileName & CInt(vdictGuestInfo(2)) & StringTable.GetString2(198372)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198376), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the guest's stored documents into dgDocumentType. For each row whose column 4 holds a
    ''' positive payment ID, column 3 is replaced by the card number the payment gateway returns.
    ''' </summary>
    Private Sub GetGuestDocument()
        Dim pg As ZALDETIAPaymentGateway.ASIPG
        Dim pid As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim strSQLString As String = ""
        Dim intRowCount As Integer
        Dim errormsg As String

        Try
            ' The guest ID from key 2 is converted with CInt and appended to the document query.
            strSQLString = StringTable.GetString2(198380) & CInt(vdictGuestInfo(2)) & ""
            DatabaseModule.BindGridFromQuery(strSQLString, dgDocumentType, False)

            With dgDocumentType
                ' Columns 0, 1 and 4 are hidden; column 4 is still read below as the payment ID.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(4).Visible = False
                .Columns(2).Width = 125
                ' Column 3 takes the remaining grid width, with a margin of 2.
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgDocumentType, 3, 2)

            End With
            ' A new gateway object is built on every row selection from the server, database and
            ' credential settings in AppState.
            pg = New ZALDETIAPaymentGateway.ASIPG(AppState.ServerComputerName, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
            For intRowCount = 0 To dgDocumentType.RowCount - 1
                ' Val treats empty or non-numeric cells as 0, so such rows are skipped without
                ' calling the gateway.
                If Val(dgDocumentType.Item(4, intRowCount).Value) > 0 Then
                    pid = pg.GetPaymentID(CInt(dgDocumentType.Item(4, intRowCount).Value), Nothing)
                    If pid.ErrorCode = 0 Then
                        ' An error code of zero means success, and the card number is shown split
                        ' into groups of four by the helper; for example, 16 digits become four
                        ' groups.
                        dgDocumentType(3, intRowCount).Value = SalesHelpers.FormatInGroupsOfFour(pid.CardNumber)

                    Else
                        errormsg = ""
                        errormsg = SalesHelpers.GetErrorMessage(pid.ErrorCode)
                        ' Each failing row shows its own message box, so several failures produce
                        ' several messages.
                        zaldetiaMsgBox.Show(errormsg, AppState.AppTitle, MessageBoxIcon.Information)
                    End If
                End If

            Next

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198384), ex.Message, "")
        Finally
            ' The Finally block drops both references whether or not an error occurred.
            pg = Nothing
            pid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Replaces a fixed token in five captions with AppState.MessageTokenOne; a caption without the
    ''' token is left unchanged.
    ''' </summary>
    Private Sub SetLanguage()

        Try
            Me.Text = Replace(Me.Text, StringTable.GetString2(198388), AppState.MessageTokenOne)
            Me.hgGuestList.Text = Replace(hgGuestList.Text, StringTable.GetString2(198392), AppState.MessageTokenOne)
            Me.hgGuestInfo.Text = Replace(hgGuestInfo.Text, StringTable.GetString2(198396), AppState.MessageTokenOne)
            Me.lblGuestCategory.Text = Replace(lblGuestCategory.Text, StringTable.GetString2(198400), AppState.MessageTokenOne)
            Me.btnNewGuest.Text = Replace(btnNewGuest.Text, StringTable.GetString2(198404), AppState.MessageTokenOne)

        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198408), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close path. When no positive guest ID was chosen and New Guest was not
    ''' pressed, as with the window's close box, the dialog counts as dismissed and
    ''' vblnGuestSelected becomes True.
    ''' </summary>
    Private Sub GuestListDialog_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If vsplGuestSelectionID <= 0 And Not vblnNewGuestSelected Then vblnGuestSelected = True
    End Sub

    ''' <summary>
    ''' The order matters. The dictionary must exist before any detail routine runs, the lists are
    ''' loaded next, and then the selection handler is called directly so the panel shows the row
    ''' selected after binding.
    ''' </summary>
    Private Sub GuestListDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            vblnLoading = False
            ' Borrows the icon from the tape chart form.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            vdictGuestInfo = New Dictionary(Of Integer, String)
            SetLanguage()
            LoadGuestCategory()
            LoadGuestList()
            ' The handler receives the Load handler's own arguments, which it does not use.
            dgList_SelectionChanged(sender, e)
            vblnLoading = True
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198412), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns ID 0 with vblnNewGuestSelected set, so FormClosing leaves vblnGuestSelected False.
    ''' </summary>
    Private Sub btnNewGuest_Click(sender As System.Object, e As System.EventArgs) Handles btnNewGuest.Click
        vsplGuestSelectionID = 0
        vblnNewGuestSelected = True
        vblnGuestSelected = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Marks the dialog as dismissed; the guest ID field keeps whatever value it already had.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        vblnGuestSelected = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing while no row is selected; otherwise it returns the guest ID from key 2 of the
    ''' row last loaded by dgList_SelectionChanged.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If dgList.SelectedRows.Count = 0 Then Exit Sub
        vsplGuestSelectionID = vdictGuestInfo.Item(2)
        vblnGuestSelected = False
        Me.Close()
    End Sub



    ''' <summary>
    ''' Skipped when AppState.IsNoneSelected is set or no row is selected. The order Erase, Get,
    ''' Fill is required: EraseInfo sets the view defaults, GetGuestInfo rebuilds the dictionary,
    ''' and FillGuestInfo reads it. The picture and document loaders then read its guest ID.
    ''' </summary>
    Private Sub dgList_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgList.SelectionChanged
        If AppState.IsNoneSelected Then Exit Sub
        If dgList.SelectedRows.Count = 0 Then Exit Sub
        Try
            Call EraseInfo()
            Call GetGuestInfo(dgList.SelectedRows(0))

            Call FillGuestInfo()

            Call LoadGuestPicture()
            Call GetGuestDocument()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198416), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the business email straight from key 71 and focuses the box when it is empty, then
    ''' refreshes that entry's cache and tick and the primary checkbox.
    ''' </summary>
    Private Sub tsmBusinessEmail_Click(sender As System.Object, e As System.EventArgs) Handles tsmBusinessEmail.Click
        Try
            vintContactEmailType = 1
            btnEmail.Text = tsmBusinessEmail.Text & " >>"
            txtEmail.Text = vdictGuestInfo(71)
            If txtEmail.Text = "" Then txtEmail.Focus()
            SetBusinessEmail()
            SetPrimaryEmail()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198424), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Home email counterpart, reading key 72 and setting type 2 before the same refresh steps.
    ''' </summary>
    Private Sub tsmHomeEmail_Click(sender As System.Object, e As System.EventArgs) Handles tsmHomeEmail.Click
        Try
            vintContactEmailType = 2
            btnEmail.Text = tsmHomeEmail.Text & " >>"
            txtEmail.Text = vdictGuestInfo(72)
            If txtEmail.Text = "" Then txtEmail.Focus()
            SetBusinessEmail()
            SetPrimaryEmail()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198432), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Other email counterpart, reading key 73 and setting type 3 before the same refresh steps.
    ''' </summary>
    Private Sub tsmOtherEmail_Click(sender As System.Object, e As System.EventArgs) Handles tsmOtherEmail.Click
        Try
            vintContactEmailType = 3
            btnEmail.Text = tsmOtherEmail.Text & " >>"
            txtEmail.Text = vdictGuestInfo(73)
            If txtEmail.Text = "" Then txtEmail.Focus()
            SetBusinessEmail()
            SetPrimaryEmail()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198440), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the business address. Defaults go into empty boxes before greying, and the primary
    ''' checkbox is set last from the new current type.
    ''' </summary>
    Private Sub btnBusinessAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsmBusinessAdd.Click
        Try
            vintContactAddressType = 1
            btnAddress.Text = tsmBusinessAdd.Text & " >>"
            Call FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            Call ResetAddressDefaults()
            Call SetHasAddress()
            Call ShowVeryLightedText()
            Call SetPrimaryAddress()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198448), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Home address counterpart with type 2, using the same order of fill, defaults, tick, greying
    ''' and primary check.
    ''' </summary>
    Private Sub tsmHomeAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsmHomeAdd.Click
        Try
            vintContactAddressType = 2
            btnAddress.Text = tsmHomeAdd.Text & " >>"
            FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            Call ResetAddressDefaults()
            Call SetHasAddress()
            Call ShowVeryLightedText()

            SetPrimaryAddress()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198456), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Other address counterpart with type 3, using the same order of steps.
    ''' </summary>
    Private Sub tsmOtherAdd_Click(sender As System.Object, e As System.EventArgs) Handles tsmOtherAdd.Click
        Try
            vintContactAddressType = 3
            btnAddress.Text = tsmOtherAdd.Text & " >>"
            FillGuestAddress(vdictGuestInfo, vintContactAddressType)
            Call ResetAddressDefaults()
            SetHasAddress()
            ShowVeryLightedText()
            SetPrimaryAddress()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198464), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the cached business phone 1. This handler calls SetPrimaryPhone before
    ''' SetBusinessPhone while the others do the reverse; the result is the same because the two
    ''' touch separate controls and fields.
    ''' </summary>
    Private Sub tsmBusinessPhoneNo1_Click(sender As System.Object, e As System.EventArgs) Handles tsmBusinessPhoneNo1.Click
        Try

            vintContactPhoneType = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text & " >>"
            txtPhoneNumber.Text = vstrBusinessPhoneNo1

            SetPrimaryPhone()
            SetBusinessPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198472), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Business phone 2 counterpart with type 2; the text box shows the cache filled by
    ''' FillGuestInfo, and SetBusinessPhone then rebuilds that cache for type 2.
    ''' </summary>
    Private Sub tsmBusinessPhoneNo2_Click(sender As System.Object, e As System.EventArgs) Handles tsmBusinessPhoneNo2.Click
        Try

            vintContactPhoneType = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text & " >>"
            txtPhoneNumber.Text = vstrBusinessPhoneNo2

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198480), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Business fax counterpart with type 3, following the same show, rebuild and primary-check
    ''' steps.
    ''' </summary>
    Private Sub tsmBusinessFaxNo_Click(sender As System.Object, e As System.EventArgs) Handles tsmBusinessFaxNo.Click
        Try

            vintContactPhoneType = 3
            btnPhone.Text = tsmBusinessFaxNo.Text & " >>"
            txtPhoneNumber.Text = vstrBusinessFaxNo

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198488), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Home phone 1 counterpart with type 4, the entry FillGuestInfo falls back to outside view 2.
    ''' </summary>
    Private Sub tsmHomePhoneNo1_Click(sender As System.Object, e As System.EventArgs) Handles tsmHomePhoneNo1.Click
        Try

            vintContactPhoneType = 4
            btnPhone.Text = tsmHomePhoneNo1.Text & " >>"
            txtPhoneNumber.Text = vstrHomePhoneNo1

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198496), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Home phone 2 counterpart with type 5, following the same steps.
    ''' </summary>
    Private Sub tsmHomePhoneNo2_Click(sender As System.Object, e As System.EventArgs) Handles tsmHomePhoneNo2.Click
        Try

            vintContactPhoneType = 5
            btnPhone.Text = tsmHomePhoneNo2.Text & " >>"
            txtPhoneNumber.Text = vstrHomePhoneNo2

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198504), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Home fax counterpart with type 6, following the same steps.
    ''' </summary>
    Private Sub tsmHomeFaxNo_Click(sender As System.Object, e As System.EventArgs) Handles tsmHomeFaxNo.Click
        Try

            vintContactPhoneType = 6
            btnPhone.Text = tsmHomeFaxNo.Text & " >>"
            txtPhoneNumber.Text = vstrHomeFaxNo

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198512), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mobile counterpart with type 7, following the same steps.
    ''' </summary>
    Private Sub tsmMobileNo_Click(sender As System.Object, e As System.EventArgs) Handles tsmMobileNo.Click
        Try

            vintContactPhoneType = 7
            btnPhone.Text = tsmMobileNo.Text & " >>"
            txtPhoneNumber.Text = vstrMobileNo

            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198520), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Other phone counterpart with type 8, following the same steps.
    ''' </summary>
    Private Sub tsmOtherPhoneNo_Click(sender As System.Object, e As System.EventArgs) Handles tsmOtherPhoneNo.Click
        Try

            vintContactPhoneType = 8
            btnPhone.Text = tsmOtherPhoneNo.Text & " >>"
            txtPhoneNumber.Text = vstrOtherPhoneNo


            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198528), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Other fax counterpart with type 9, the last entry in the phone order.
    ''' </summary>
    Private Sub tsmOtherFaxNo_Click(sender As System.Object, e As System.EventArgs) Handles tsmOtherFaxNo.Click
        Try

            vintContactPhoneType = 9
            btnPhone.Text = tsmOtherFaxNo.Text & " >>"
            txtPhoneNumber.Text = vstrOtherFaxNo
            SetBusinessPhone()
            SetPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(vcfMessage & StringTable.GetString2(198536), ex.Message, "")
        End Try
    End Sub
End Class
