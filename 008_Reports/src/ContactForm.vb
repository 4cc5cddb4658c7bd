' Dialog that edits one contact group record held in GuestInfo, a dictionary of strings keyed by
' field number 1 to 217, and shows selected keys in text boxes. The Load handler creates the
' service and resets every field through AddNewContacts. When intmode_button is positive it then
' loads a stored record through ALoadDataInDictionary and ResetPrimary. Phone, address and email
' each have several slots chosen from menu items. For each, the slot on screen (intPhoneNoTab,
' intAddressTab, intEmailTab) and the primary slot (stored at keys 70, 69 and 74) are shared state
' that the click, validating and checkbox handlers must keep in step. Control Tag values snapshot
' the fields after a reset, load or save so that AskConFirmation can detect unsaved edits when the
' form closes.
#Region " IMPORTS "
Imports ELTETIX.Libraries
#End Region

Public Class ContactForm

#Region " GLOBAL VARIABLES "
    ''' <summary>
    ''' Prefix for every HandleError message in this form. It is read from the string table once,
    ''' when the form instance is built.
    ''' </summary>
    Dim strForm_Name As String = Resources2.StringTable.GetString2(138804)

    ''' <summary>
    ''' Field-numbered record the form edits. This form reads keys 3 to 7 for name parts; 9-13,
    ''' 29-33 and 54-58 for the business, home and other address blocks; 69, 70 and 74 for the
    ''' primary address, phone and email slot numbers; 71 to 73 for the emails; 81 for the remark;
    ''' and 188 for the group name.
    ''' </summary>
    Public GuestInfo As Dictionary(Of Integer, String)
    Public IsModified As Boolean

    ''' <summary>
    ''' Created in the Load handler. It fills GuestInfo for an existing record and saves it from the
    ''' save buttons.
    ''' </summary>
    Private contactService As GroupReportService
    ''' <summary>
    ''' Replaced with a new GUID on every AddNewContacts call and handed to SaveGroupInfo with the
    ''' record.
    ''' </summary>
    Dim strGUID As String
    ''' <summary>
    ''' Only read by SetButtonString when editing an existing record: value 1 selects one Save &amp;
    ''' Close caption, and any other value selects the other.
    ''' </summary>
    Private saveCloseMode As Integer
    Private strContactCode As String
    ''' <summary>
    ''' Zero for a new record, positive for an existing one. The Load handler, ResetPrimary and
    ''' SetButtonString branch on it, and it is passed to both LoadGroupInfo and SaveGroupInfo.
    ''' </summary>
    Private intmode_button As Integer

    Private Const TypeBusiness As Integer = 1
    Private Const TypeHome As Integer = 2
    Private Const TypeOther As Integer = 3

    ''' <summary>
    ''' Category (1 business, 2 home, 3 other) whose slots are currently marked primary as a whole,
    ''' or 0 for none. intPrimaryInfo_checkbox is the category picked in cboPrimary, and chkPrimary
    ''' is checked only when the two are equal.
    ''' </summary>
    Private intPrimaryInfo As Integer
    Private intPrimaryInfo_checkbox As Integer
    ''' <summary>
    ''' Email slot shown in txtEmail: 1 business, 2 home, 3 other. intPrimaryEmail holds the primary
    ''' slot number, or 0 when no email is primary.
    ''' </summary>
    Private intEmailTab As Integer
    Private intPrimaryEmail As Integer
    ''' <summary>
    ''' Cached email texts refreshed by ShowEmail. An empty cache clears the check mark on the
    ''' matching menu item.
    ''' </summary>
    Private strBusinessEmail As String
    Private strHomeEmail As String
    Private strOtherEmail As String
    ''' <summary>
    ''' Address block shown in the five address boxes: 1 selects keys 9-13, 2 selects 29-33, 3
    ''' selects 54-58. intPrimaryAddress holds the primary block number, or 0.
    ''' </summary>
    Private intAddressTab As Integer
    Private intPrimaryAddress As Integer

    Private Const ColumnSelect As Integer = 0
    Private Const ColumnCode As Integer = 1
    Private Const ColumnName As Integer = 2
    Private Const ColumnType As Integer = 3
    Private Const ColumnStatus As Integer = 4

    Private Const DetailSelect As Integer = 0
    Private Const DetailCode As Integer = 1
    Private Const DetailName As Integer = 2
    Private Const DetailType As Integer = 3
    Private Const DetailStatus As Integer = 4
    Private Const DetailRemark As Integer = 5

    ''' <summary>
    ''' Cached numbers for the nine phone slots, numbered 1 (business phone 1) to 9 (other fax) in
    ''' declaration order. Each one decides whether its menu item shows a check mark.
    ''' </summary>
    Private strBusinessPhoneNo1 As String = ""
    Private strBusinessPhoneNo2 As String = ""
    Private strBusinessFaxNo As String = ""
    Private strHomePhoneNo1 As String = ""
    Private strHomePhoneNo2 As String = ""
    Private strHomeFaxNo As String = ""
    Private strMobileNo As String = ""
    Private strOtherPhoneNo As String = ""
    Private strOtherFaxNo As String = ""
    ''' <summary>
    ''' Phone slot shown in txtPhoneNumber, from 1 to 9. intPrimaryPhone holds the primary slot, or
    ''' 0 when no phone is primary.
    ''' </summary>
    Private intPhoneNoTab As Integer
    Private intPrimaryPhone As Integer
    ''' <summary>
    ''' The remark has a single slot, intRemark = 1. Its text is stored at key 81.
    ''' </summary>
    Private strRemark As String
    Private intRemark As Integer

#End Region

#Region " PUBLIC METHODS "
    ''' <summary>
    ''' Accessor pair for saveCloseMode. The value must be set before ShowForRecord, because
    ''' SetButtonString reads it while the form loads.
    ''' </summary>
    Public Function GetSaveCloseMode() As Integer
        Return saveCloseMode
    End Function
    Public Sub SetSaveCloseMode(ByVal value As Integer)
        saveCloseMode = value
    End Sub
    ''' <summary>
    ''' Stores the mode before ShowDialog because the Load handler, which runs inside ShowDialog,
    ''' reads intmode_button to decide between a blank form and loading a stored record.
    ''' </summary>
    Public Sub ShowForRecord(ByVal intMode As Integer)
        Try
            intmode_button = intMode
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139304), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " PRIVATE METHODS "
#Region " NEW CONTACT "
    ''' <summary>
    ''' Puts the form into blank new-record state. It creates a new GUID and a fresh dictionary,
    ''' picks default slots from AppState.ViewIndex (2 means business, anything else means home),
    ''' and marks each default slot as primary. It ends by snapshotting the Tags so the blank form
    ''' counts as unchanged. It runs on every load and again after a successful plain Save, ready
    ''' for the next entry.
    ''' </summary>
    Private Sub AddNewContacts()
        Try
            ''Text initialization
            strGUID = Guid.NewGuid.ToString
            txtGroupName.Text = ""
            txtFullName.Text = ""
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            txtZipCode.Text = ""
            txtCountry.Text = ""
            txtRemark.Text = ""
            ' The order matters: GetDefaultFullName first writes the placeholder into the emptied
            ' box, then SetDefaultFullname greys it. Swapping the two calls would leave the
            ' placeholder in black.
            GetDefaultFullName()
            SetDefaultFullname()

            ''initialin dictionary
            GuestInfo = New Dictionary(Of Integer, String)
            GuestInfo.Clear()
            ' Pre-creates keys 1 to 217 with "" so that later .Item reads on any of these keys
            ' find an entry and compare cleanly against "". An .Item read on an absent key would
            ' throw instead.
            For ii As Integer = 1 To 217
                GuestInfo.Add(ii, "")
            Next

            With cboPrimary
                ' While blnCBLoading is True, cboPrimary_SelectedIndexChanged returns at once, so
                ' refilling the list does not fire the menu-click cascade.
                AppState.blnCBLoading = True
                .Items.Clear()
                .Items.Add(Localizer.GetMessage(372, Resources2.StringTable.GetString2(139308)))
                .Items.Add(Localizer.GetMessage(371, Resources2.StringTable.GetString2(139312)))
                .Items.Add(Localizer.GetMessage(369, Resources2.StringTable.GetString2(139316)))
                .SelectedIndex = 0
                AppState.blnCBLoading = False
            End With

            chkPrimary.Checked = False
            chkPrimary.Enabled = True

            ''Set for PhoneNo
            intPrimaryPhone = 0
            strBusinessPhoneNo1 = ""
            tsmBusinessPhoneNo1.Checked = IIf(strBusinessPhoneNo1 <> "", True, False)
            strBusinessPhoneNo2 = ""
            tsmBusinessPhoneNo2.Checked = IIf(strBusinessPhoneNo2 <> "", True, False)
            strBusinessFaxNo = ""
            tsmBusinessFaxNo.Checked = IIf(strBusinessFaxNo <> "", True, False)
            strHomePhoneNo1 = ""
            tsmHomePhoneNo1.Checked = IIf(strHomePhoneNo1 <> "", True, False)
            strHomePhoneNo2 = ""
            tsmHomePhoneNo2.Checked = IIf(strHomePhoneNo2 <> "", True, False)
            strHomeFaxNo = ""
            tsmHomeFaxNo.Checked = IIf(strHomeFaxNo <> "", True, False)
            strMobileNo = ""
            tsmMobileNo.Checked = IIf(strMobileNo <> "", True, False)
            strOtherPhoneNo = ""
            tsmOtherPhoneNo.Checked = IIf(strOtherPhoneNo <> "", True, False)
            strOtherFaxNo = ""
            tsmOtherFaxNo.Checked = IIf(strOtherFaxNo <> "", True, False)
            ' ViewIndex 2 shows business phone 1 (slot 1); any other view shows home phone 1 (slot
            ' 4). The shown slot becomes primary and goes into key 70 as text, for example "4".
            If AppState.ViewIndex = 2 Then
                intPhoneNoTab = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " >"
                txtPhoneNumber.Text = strBusinessPhoneNo1
            Else
                intPhoneNoTab = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & " >"
                txtPhoneNumber.Text = strHomePhoneNo1
            End If
            chkPrimaryPhoneNo.Checked = True
            intPrimaryPhone = intPhoneNoTab
            GuestInfo.Item(70) = intPrimaryPhone

            ''Set PrimaryAddress
            If AppState.ViewIndex = 2 Then
                intAddressTab = 1
                btnAddress.Text = tsmBusinessAdd.Text & " >"
            Else
                intAddressTab = 2
                btnAddress.Text = tsmHomeAdd.Text & " >"
            End If
            GetBusinessAddress()
            SetDefaultAddress()
            chkPrimaryAddress.Checked = True
            intPrimaryAddress = intAddressTab
            GuestInfo.Item(69) = intPrimaryAddress

            ''Set for Email
            intPrimaryEmail = 0
            strBusinessEmail = ""
            tsmBusinessEmail.Checked = IIf(strBusinessEmail <> "", True, False)
            strHomeEmail = ""
            tsmHomeEmail.Checked = IIf(strHomeEmail <> "", True, False)
            strOtherEmail = ""
            tsmOtherEmail.Checked = IIf(strOtherEmail <> "", True, False)
            If AppState.ViewIndex = 2 Then
                intEmailTab = 1
                btnEmail.Text = tsmBusinessEmail.Text & " >"
                txtEmail.Text = strBusinessEmail
            Else
                intEmailTab = 2
                btnEmail.Text = tsmHomeEmail.Text & " >"
                txtEmail.Text = strHomeEmail
            End If
            chkPrimaryEmail.Checked = True
            intPrimaryEmail = intEmailTab
            GuestInfo.Item(74) = intPrimaryEmail

            ' This SelectedIndex change happens outside the blnCBLoading guard. A move from 0 to 1
            ' therefore raises cboPrimary_SelectedIndexChanged, which runs the home menu clicks
            ' and moves focus to the phone box before the focus call below.
            If AppState.ViewIndex = 2 Then
                cboPrimary.SelectedIndex = 0
                intPrimaryInfo_checkbox = 1
            Else
                cboPrimary.SelectedIndex = 1
                intPrimaryInfo_checkbox = 2
            End If
            ' Making intPrimaryInfo equal to the combo category is what lets chkPrimary start
            ' checked and enabled.
            intPrimaryInfo = intPrimaryInfo_checkbox
            chkPrimary.Checked = True

            ' The snapshot is taken after every default is in place, so closing an untouched new
            ' form asks no question.
            SetDefaultDictionary()
            SetButtonString()

            txtFullName.Focus()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139344), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Setting Data By Phone Address Email "

    ''' <summary>
    ''' Greys each address box whose text matches its placeholder, ignoring case, and shows any
    ''' other text in black. The pairs are street with DevicePort, city with DeviceModel, state with
    ''' DeviceSerial, zip with DeviceFirmware, and country with DeviceStatus.
    ''' </summary>
    Private Sub SetDefaultAddress()
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.StateCommon.Content.Color1 = Color.Silver
            Else
                txtStreet.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCity.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.StateCommon.Content.Color1 = Color.Silver
            Else
                txtState.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.StateCommon.Content.Color1 = Color.Silver
            Else
                txtZipCode.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.StateCommon.Content.Color1 = Color.Silver
            Else
                txtCountry.StateCommon.Content.Color1 = Color.Black
            End If

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139348), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the placeholder into any address box that is empty or already equals the placeholder
    ''' in a different case; boxes holding other text are left alone. Example: txtCity "" becomes
    ''' AppState.DeviceModel, while txtCity "Springfield" stays as it is.
    ''' </summary>
    Private Sub GetBusinessAddress()
        Try
            If txtStreet.Text = "" Or UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = AppState.DevicePort
            End If

            If txtCity.Text = "" Or UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = AppState.DeviceModel
            End If

            If txtState.Text = "" Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = AppState.DeviceSerial
            End If

            If txtZipCode.Text = "" Or UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = AppState.DeviceFirmware
            End If

            If txtCountry.Text = "" Or UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = AppState.DeviceStatus
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139352), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies one five-key block into the address boxes: 1 reads keys 9-13, 2 reads 29-33, 3 reads
    ''' 54-58. Any other intSelect leaves the boxes unchanged. A missing key throws, and the catch
    ''' reports it.
    ''' </summary>
    Private Sub GetDefaultAddress(ByVal dicGuestInfo As Dictionary(Of Integer, String), _
                                 ByVal intSelect As Integer)
        Try
            Select Case intSelect
                Case 1
                    txtStreet.Text = dicGuestInfo.Item(9)
                    txtCity.Text = dicGuestInfo.Item(10)
                    txtState.Text = dicGuestInfo.Item(11)
                    txtZipCode.Text = dicGuestInfo.Item(12)
                    txtCountry.Text = dicGuestInfo.Item(13)
                Case 2
                    txtStreet.Text = dicGuestInfo.Item(29)
                    txtCity.Text = dicGuestInfo.Item(30)
                    txtState.Text = dicGuestInfo.Item(31)
                    txtZipCode.Text = dicGuestInfo.Item(32)
                    txtCountry.Text = dicGuestInfo.Item(33)
                Case 3
                    txtStreet.Text = dicGuestInfo.Item(54)
                    txtCity.Text = dicGuestInfo.Item(55)
                    txtState.Text = dicGuestInfo.Item(56)
                    txtZipCode.Text = dicGuestInfo.Item(57)
                    txtCountry.Text = dicGuestInfo.Item(58)
            End Select
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139356), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Greys the name box only while it holds the DeviceLocation placeholder, compared without
    ''' regard to case.
    ''' </summary>
    Private Sub SetDefaultFullname()
        Try
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtFullName.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139360), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the DeviceLocation placeholder into the name box when it is empty. A case-different
    ''' copy of the placeholder is normalised to the placeholder itself.
    ''' </summary>
    Private Sub GetDefaultFullName()
        Try
            If txtFullName.Text = "" Or UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = AppState.DeviceLocation
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139364), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every control from a freshly loaded GuestInfo. For phones, addresses and emails it
    ''' shows the first non-empty slot in slot order and derives each primary checkbox from the
    ''' stored primary key. Writing txtEmail.Text and txtRemark.Text here raises their TextChanged
    ''' handlers, which write the same values back into the dictionary.
    ''' </summary>
    Private Sub ResetPrimary()
        Try
            ' For a stored record the overall primary comes from key 69. Val turns "" into 0.
            ' Example: key 69 is "2" while the combo is on business (1), so chkPrimary ends
            ' unchecked and disabled; it is enabled only when nothing is primary or this category
            ' is the primary one.
            If intmode_button > 0 Then
                intPrimaryInfo = CInt(Val(GuestInfo.Item(69)))
                If intPrimaryInfo = intPrimaryInfo_checkbox Then
                    chkPrimary.Checked = True
                Else
                    chkPrimary.Checked = False
                End If
                If intPrimaryInfo = 0 Then
                    chkPrimary.Enabled = True
                Else
                    chkPrimary.Enabled = (chkPrimary.Checked = True)
                End If

            Else
                intPrimaryInfo = intPrimaryInfo_checkbox
                chkPrimary.Checked = True
            End If

            txtGroupName.Text = Trim(GuestInfo.Item(188))
            ' Joins name parts 3 to 7 with single spaces. Trim strips only the outer spaces, so
            ' when all five parts are empty the result is "" and the placeholder is written in
            ' next.
            txtFullName.Text = Trim(GuestInfo.Item(3) & " " & GuestInfo.Item(4) & " " & _
                                   GuestInfo.Item(5) & " " & GuestInfo.Item(6) & " " & _
                                   GuestInfo.Item(7))

            GetDefaultFullName()
            SetDefaultFullname()

            'Phone No
            intPrimaryPhone = CInt(Val(GuestInfo.Item(70)))
            strBusinessPhoneNo1 = GuestFormModule.BuildGuestPhone(GuestInfo, 1)
            tsmBusinessPhoneNo1.Checked = IIf(strBusinessPhoneNo1 <> "", True, False)
            strBusinessPhoneNo2 = GuestFormModule.BuildGuestPhone(GuestInfo, 2)
            tsmBusinessPhoneNo2.Checked = IIf(strBusinessPhoneNo2 <> "", True, False)
            strBusinessFaxNo = GuestFormModule.BuildGuestPhone(GuestInfo, 3)
            tsmBusinessFaxNo.Checked = IIf(strBusinessFaxNo <> "", True, False)
            strHomePhoneNo1 = GuestFormModule.BuildGuestPhone(GuestInfo, 4)
            tsmHomePhoneNo1.Checked = IIf(strHomePhoneNo1 <> "", True, False)
            strHomePhoneNo2 = GuestFormModule.BuildGuestPhone(GuestInfo, 5)
            tsmHomePhoneNo2.Checked = IIf(strHomePhoneNo2 <> "", True, False)
            strHomeFaxNo = GuestFormModule.BuildGuestPhone(GuestInfo, 6)
            tsmHomeFaxNo.Checked = IIf(strHomeFaxNo <> "", True, False)
            strMobileNo = GuestFormModule.BuildGuestPhone(GuestInfo, 7)
            tsmMobileNo.Checked = IIf(strMobileNo <> "", True, False)
            strOtherPhoneNo = GuestFormModule.BuildGuestPhone(GuestInfo, 8)
            tsmOtherPhoneNo.Checked = IIf(strOtherPhoneNo <> "", True, False)
            strOtherFaxNo = GuestFormModule.BuildGuestPhone(GuestInfo, 9)
            tsmOtherFaxNo.Checked = IIf(strOtherFaxNo <> "", True, False)
            ' Shows the first slot, in order 1 to 9, that has a number. When every slot is empty
            ' it falls back to slot 1 with empty text.
            If strBusinessPhoneNo1 <> "" Then
                intPhoneNoTab = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " >"
                txtPhoneNumber.Text = strBusinessPhoneNo1
            ElseIf strBusinessPhoneNo2 <> "" Then
                intPhoneNoTab = 2
                btnPhone.Text = tsmBusinessPhoneNo2.Text & " >"
                txtPhoneNumber.Text = strBusinessPhoneNo2
            ElseIf strBusinessFaxNo <> "" Then
                intPhoneNoTab = 3
                btnPhone.Text = tsmBusinessFaxNo.Text & " >"
                txtPhoneNumber.Text = strBusinessFaxNo
            ElseIf strHomePhoneNo1 <> "" Then
                intPhoneNoTab = 4
                btnPhone.Text = tsmHomePhoneNo1.Text & " >"
                txtPhoneNumber.Text = strHomePhoneNo1
            ElseIf strHomePhoneNo2 <> "" Then
                intPhoneNoTab = 5
                btnPhone.Text = tsmHomePhoneNo2.Text & " >"
                txtPhoneNumber.Text = strHomePhoneNo2
            ElseIf strHomeFaxNo <> "" Then
                intPhoneNoTab = 6
                btnPhone.Text = tsmHomeFaxNo.Text & " >"
                txtPhoneNumber.Text = strHomeFaxNo

            ElseIf strMobileNo <> "" Then
                intPhoneNoTab = 7
                btnPhone.Text = tsmMobileNo.Text & " >"
                txtPhoneNumber.Text = strMobileNo
            ElseIf strOtherPhoneNo <> "" Then
                intPhoneNoTab = 8
                btnPhone.Text = tsmOtherPhoneNo.Text & " >"
                txtPhoneNumber.Text = strOtherPhoneNo
            ElseIf strOtherFaxNo <> "" Then
                intPhoneNoTab = 9
                btnPhone.Text = tsmOtherFaxNo.Text & " >"
                txtPhoneNumber.Text = strOtherFaxNo
            Else
                intPhoneNoTab = 1
                btnPhone.Text = tsmBusinessPhoneNo1.Text & " >"
                txtPhoneNumber.Text = strBusinessPhoneNo1
                GetBusinessAddress()
            End If

            SetDefaultAddress()

            ' Checked only when the shown slot is the stored primary. Enabled when no primary is
            ' stored (0) or when the shown slot is the primary one.
            If intPrimaryPhone = intPhoneNoTab Then
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If
            If intPrimaryPhone = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = (chkPrimaryPhoneNo.Checked = True)
            End If

            'Address
            intPrimaryAddress = CInt(Val(GuestInfo.Item(69)))
            If GuestInfo.Item(9) <> "" _
                    Or GuestInfo.Item(10) <> "" _
                    Or GuestInfo.Item(11) <> "" _
                    Or GuestInfo.Item(12) <> "" _
                    Or GuestInfo.Item(13) <> "" Then
                tsmBusinessAdd.Checked = True
            Else
                tsmBusinessAdd.Checked = False
            End If
            If GuestInfo.Item(29) <> "" _
                 Or GuestInfo.Item(30) <> "" _
                 Or GuestInfo.Item(31) <> "" _
                 Or GuestInfo.Item(32) <> "" _
                 Or GuestInfo.Item(33) <> "" Then
                tsmHomeAdd.Checked = True
            Else
                tsmHomeAdd.Checked = False
            End If
            If GuestInfo.Item(54) <> "" _
                 Or GuestInfo.Item(55) <> "" _
                 Or GuestInfo.Item(56) <> "" _
                 Or GuestInfo.Item(57) <> "" _
                 Or GuestInfo.Item(58) <> "" Then
                tsmOtherAdd.Checked = True
            Else
                tsmOtherAdd.Checked = False
            End If

            If tsmBusinessAdd.Checked = True Then
                intAddressTab = 1
                btnAddress.Text = tsmBusinessAdd.Text & " >"
                GetDefaultAddress(GuestInfo, intAddressTab)
            ElseIf tsmHomeAdd.Checked = True Then
                intAddressTab = 2
                btnAddress.Text = tsmHomeAdd.Text & " >"
                GetDefaultAddress(GuestInfo, intAddressTab)
            ElseIf tsmOtherAdd.Checked = True Then
                intAddressTab = 3
                btnAddress.Text = tsmOtherAdd.Text & " >"
                GetDefaultAddress(GuestInfo, intAddressTab)
            Else

                If AppState.ViewIndex = 2 Then
                    intAddressTab = 1
                    btnAddress.Text = tsmBusinessAdd.Text & " >"
                Else
                    intAddressTab = 2
                    btnAddress.Text = tsmHomeAdd.Text & " >"
                End If
                GetBusinessAddress()

            End If
            SetDefaultAddress()

            If intPrimaryAddress = intAddressTab Then
                chkPrimaryAddress.Checked = True
            End If
            If intPrimaryAddress = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = (chkPrimaryAddress.Checked = True)
            End If

            'Email
            intPrimaryEmail = CInt(Val(GuestInfo.Item(74)))

            strBusinessEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 1)
            tsmBusinessEmail.Checked = IIf(strBusinessEmail <> "", True, False)
            strHomeEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 2)
            tsmHomeEmail.Checked = IIf(strHomeEmail <> "", True, False)
            strOtherEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 3)
            tsmOtherEmail.Checked = IIf(strOtherEmail <> "", True, False)

            If strBusinessEmail <> "" Then
                intEmailTab = 1
                btnEmail.Text = tsmBusinessEmail.Text & " >"
                txtEmail.Text = strBusinessEmail
            ElseIf strHomeEmail <> "" Then
                intEmailTab = 2
                btnEmail.Text = tsmHomeEmail.Text & " >"
                txtEmail.Text = strHomeEmail
            ElseIf strOtherEmail <> "" Then
                intEmailTab = 3
                btnEmail.Text = tsmOtherEmail.Text & " >"
                txtEmail.Text = strOtherEmail
            Else
                intEmailTab = 1
                btnEmail.Text = tsmBusinessEmail.Text & " >"
                txtEmail.Text = strBusinessEmail
            End If

            If intPrimaryEmail = intEmailTab Then
                chkPrimaryEmail.Checked = True
            End If
            If intPrimaryEmail = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = (chkPrimaryEmail.Checked = True)
            End If

            'Group
            intRemark = 1
            strRemark = GuestFormModule.LoadComment(GuestInfo, intRemark)
            tsmGroup.Checked = IIf(strRemark <> "", True, False)
            btnRemark.Text = tsmGroup.Text & " >"
            txtRemark.Text = strRemark
            txtRemark.Text = GuestInfo.Item(81)


        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139464), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Hands the dictionary, the name box and a string-table label to
    ''' GuestFormModule.TransferGuestFields. It then re-applies the placeholder and its colour to
    ''' whatever text the box holds afterwards.
    ''' </summary>
    Private Sub SetCFullName(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFullName.Click
        Try
            GuestFormModule.TransferGuestFields(GuestInfo, txtFullName, Resources2.StringTable.GetString2(139468))
            GetDefaultFullName()
            SetDefaultFullname()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139472), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Passes the shown phone slot, the button caption and the phone box to SaveGuestDetails. It
    ''' then refreshes that slot's cache and menu check through SetDefaultPhone.
    ''' </summary>
    Private Sub SetCPhoneNumber(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPhone.Click
        Try
            GuestFormModule.SaveGuestDetails(GuestInfo, intPhoneNoTab, btnPhone.Text, txtPhoneNumber)
            SetDefaultPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139476), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' After SaveGuestContact works on the shown block, the boxes are reloaded from the dictionary
    ''' before placeholders are applied. This order means placeholders only fill fields the
    ''' dictionary left empty.
    ''' </summary>
    Private Sub SetCAddress(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddress.Click
        Try
            GuestFormModule.SaveGuestContact(GuestInfo, intAddressTab, btnAddress)
            GetDefaultAddress(GuestInfo, intAddressTab)
            SetDefaultTButton()
            GetBusinessAddress()
            SetDefaultAddress()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139480), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Updates the menu check of the shown address block only: it is checked when any of the
    ''' block's five keys is non-empty. The other two menu items keep their state.
    ''' </summary>
    Private Sub SetDefaultTButton()
        Try
            Select Case intAddressTab
                Case 1
                    If GuestInfo.Item(9) <> "" _
                     Or GuestInfo.Item(10) <> "" _
                     Or GuestInfo.Item(11) <> "" _
                     Or GuestInfo.Item(12) <> "" _
                     Or GuestInfo.Item(13) <> "" Then
                        tsmBusinessAdd.Checked = True
                    Else
                        tsmBusinessAdd.Checked = False
                    End If
                Case 2
                    If GuestInfo.Item(29) <> "" _
                     Or GuestInfo.Item(30) <> "" _
                     Or GuestInfo.Item(31) <> "" _
                     Or GuestInfo.Item(32) <> "" _
                     Or GuestInfo.Item(33) <> "" Then
                        tsmHomeAdd.Checked = True
                    Else
                        tsmHomeAdd.Checked = False
                    End If
                Case 3
                    If GuestInfo.Item(54) <> "" _
                     Or GuestInfo.Item(55) <> "" _
                     Or GuestInfo.Item(56) <> "" _
                     Or GuestInfo.Item(57) <> "" _
                     Or GuestInfo.Item(58) <> "" Then
                        tsmOtherAdd.Checked = True
                    Else
                        tsmOtherAdd.Checked = False
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139484), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores whatever GuestFormModule.GetPhoneNumberTextBox returns into the cache of the slot in
    ''' intPhoneNoTab and updates that slot's menu check. The other slots are untouched, and a value
    ''' outside 1 to 9 changes nothing.
    ''' </summary>
    Private Sub SetDefaultPhone()
        Try
            Select Case intPhoneNoTab
                Case 1
                    strBusinessPhoneNo1 = GuestFormModule.GetPhoneNumberTextBox
                    tsmBusinessPhoneNo1.Checked = IIf(strBusinessPhoneNo1 <> "", True, False)
                Case 2
                    strBusinessPhoneNo2 = GuestFormModule.GetPhoneNumberTextBox
                    tsmBusinessPhoneNo2.Checked = IIf(strBusinessPhoneNo2 <> "", True, False)
                Case 3
                    strBusinessFaxNo = GuestFormModule.GetPhoneNumberTextBox
                    tsmBusinessFaxNo.Checked = IIf(strBusinessFaxNo <> "", True, False)
                Case 4
                    strHomePhoneNo1 = GuestFormModule.GetPhoneNumberTextBox
                    tsmHomePhoneNo1.Checked = IIf(strHomePhoneNo1 <> "", True, False)
                Case 5
                    strHomePhoneNo2 = GuestFormModule.GetPhoneNumberTextBox
                    tsmHomePhoneNo2.Checked = IIf(strHomePhoneNo2 <> "", True, False)
                Case 6
                    strHomeFaxNo = GuestFormModule.GetPhoneNumberTextBox
                    tsmHomeFaxNo.Checked = IIf(strHomeFaxNo <> "", True, False)
                Case 7
                    strMobileNo = GuestFormModule.GetPhoneNumberTextBox
                    tsmMobileNo.Checked = IIf(strMobileNo <> "", True, False)
                Case 8
                    strOtherPhoneNo = GuestFormModule.GetPhoneNumberTextBox
                    tsmOtherPhoneNo.Checked = IIf(strOtherPhoneNo <> "", True, False)
                Case 9
                    strOtherFaxNo = GuestFormModule.GetPhoneNumberTextBox
                    tsmOtherFaxNo.Checked = IIf(strOtherFaxNo <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139488), ex.Message, "")
        End Try
    End Sub
#End Region

#End Region

#Region " MDI PARENT "
    ''' <summary>
    ''' Activating the form brings it above its siblings.
    ''' </summary>
    Private Sub MdiChildAddNew1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        BringToFront()
    End Sub
    ''' <summary>
    ''' The service and SalesHelpers.LookupTable are created before AddNewContacts. That call always
    ''' runs first, so GuestInfo exists before LoadGroupInfo fills it in edit mode.
    ''' </summary>
    Private Sub MDIMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Main Icon
            Icon = CType(My.Forms.TapeChartForm, Form).Icon

            ''initial the variable
            AllowFormChrome = AppState.allowFormChrome
            contactService = New GroupReportService
            SalesHelpers.LookupTable = New DataTable

            'Add New Contacts
            AddNewContacts()


            'Editing Address
            If AppState.IsDatabaseFileFound = False Then
                ' Without the lookup database the zip lookup button is disabled.
                ' txtZipCode_Validated makes the same check before any lookup.
                btnGetZipData.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If

            'Button configuration
            If intmode_button > 0 Then
                ' Edit mode hides plain Save. When the load reports False, the form closes before
                ' it is shown.
                hgMain.Text = Localizer.GetMessage(425, Resources2.StringTable.GetString2(139492))
                btnSave.Visible = False
                If ALoadDataInDictionary() = False Then
                    Me.Close()
                End If
            Else
                hgMain.Text = Localizer.GetMessage(426, Resources2.StringTable.GetString2(139496))
            End If
            ' The snapshot is retaken after loading, so loaded values count as unchanged in
            ' AskConFirmation.
            SetDefaultDictionary()

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139500), ex.Message, "")
        End Try
    End Sub
#End Region


#Region " TEXTBOX "
    ''' <summary>
    ''' Entering the box removes the placeholder so typing starts empty, and the text turns black.
    ''' </summary>
    Private Sub txtFullName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullName.GotFocus
        Try
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = ""
            End If
            txtFullName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139504), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Hands the typed name to GuestFormModule.SplitNameField together with the dictionary, then
    ''' recolours the box.
    ''' </summary>
    Private Sub txtFullName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFullName.Validating
        Try
            GuestFormModule.SplitNameField(GuestInfo, txtFullName)
            SetDefaultFullname()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139508), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Passes the phone box for the shown slot to ParseGuestEntry, then refreshes that slot's cache
    ''' and menu check.
    ''' </summary>
    Private Sub txtPhoneNumber_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPhoneNumber.Validating
        Try
            GuestFormModule.ParseGuestEntry(GuestInfo, intPhoneNoTab, txtPhoneNumber)
            SetDefaultPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139512), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Re-reads only the shown email slot from the dictionary into its cache and updates that
    ''' slot's menu check.
    ''' </summary>
    Private Sub ShowEmail()
        Try
            Select Case intEmailTab
                Case 1
                    strBusinessEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 1)
                    tsmBusinessEmail.Checked = IIf(strBusinessEmail <> "", True, False)
                Case 2
                    strHomeEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 2)
                    tsmHomeEmail.Checked = IIf(strHomeEmail <> "", True, False)
                Case 3
                    strOtherEmail = GuestFormModule.LoadDocumentNumber(GuestInfo, 3)
                    tsmOtherEmail.Checked = IIf(strOtherEmail <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139516), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same rule as the phone and address checks. Example: primary 2, showing slot 1
    ''' gives unchecked and disabled; switching to slot 2 gives checked and enabled.
    ''' </summary>
    Private Sub SetDefaultEmail()
        Try
            If intPrimaryEmail = intEmailTab Then
                chkPrimaryEmail.Checked = True
            Else
                chkPrimaryEmail.Checked = False
            End If
            If intPrimaryEmail = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = (chkPrimaryEmail.Checked = True)
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139520), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The slot is set before txtEmail.Text because that assignment raises txtEmail_TextChanged,
    ''' which stores the text into intEmailTab's slot. Keys 71, 72 and 73 hold the business, home
    ''' and other emails.
    ''' </summary>
    Private Sub tsmBusinessEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessEmail.Click
        Try
            intEmailTab = 1
            btnEmail.Text = tsmBusinessEmail.Text & " >"
            txtEmail.Text = GuestInfo.Item(71)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If

            ShowEmail()
            SetDefaultEmail()


        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139528), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmHomeEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeEmail.Click
        Try
            intEmailTab = 2
            btnEmail.Text = tsmHomeEmail.Text & " >"
            txtEmail.Text = GuestInfo.Item(72)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If

            ShowEmail()
            SetDefaultEmail()


        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139536), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmOtherEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherEmail.Click
        Try
            intEmailTab = 3
            btnEmail.Text = tsmOtherEmail.Text & " >"
            txtEmail.Text = GuestInfo.Item(73)
            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            ShowEmail()
            SetDefaultEmail()


        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139544), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order: load the block from the dictionary, fill its empty boxes with placeholders, update
    ''' its menu check, recolour, then set the primary checkbox for the new block.
    ''' </summary>
    Private Sub tsmBusinessAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessAdd.Click
        Try
            intAddressTab = 1
            btnAddress.Text = tsmBusinessAdd.Text & " >"
            GetDefaultAddress(GuestInfo, intAddressTab)
            GetBusinessAddress()
            SetDefaultTButton()
            SetDefaultAddress()
            SetDefaultPrimaryAddress()

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139552), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmHomeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeAdd.Click
        Try
            intAddressTab = 2
            btnAddress.Text = tsmHomeAdd.Text & " >"
            GetDefaultAddress(GuestInfo, intAddressTab)
            GetBusinessAddress()
            SetDefaultTButton()
            SetDefaultAddress()
            SetDefaultPrimaryAddress()

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139560), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmOtherAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherAdd.Click
        Try
            intAddressTab = 3
            btnAddress.Text = tsmOtherAdd.Text & " >"
            GetDefaultAddress(GuestInfo, intAddressTab)
            GetBusinessAddress()
            SetDefaultTButton()
            SetDefaultAddress()
            SetDefaultPrimaryAddress()

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139568), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Phone slots show their cached number. No TextChanged handler exists for the phone box, so
    ''' nothing is written back until txtPhoneNumber_Validating runs.
    ''' </summary>
    Private Sub tsmBusinessPhoneNo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo1.Click
        Try
            intPhoneNoTab = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text & " >"
            txtPhoneNumber.Text = strBusinessPhoneNo1
            SetDefaultPrimaryPhone()
            SetDefaultPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139576), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmBusinessPhoneNo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessPhoneNo2.Click
        Try
            intPhoneNoTab = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text & " >"
            txtPhoneNumber.Text = strBusinessPhoneNo2

            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139584), ex.Message, "")
        End Try

    End Sub
    Private Sub tsmBusinessFaxNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessFaxNo.Click
        Try
            intPhoneNoTab = 3
            btnPhone.Text = tsmBusinessFaxNo.Text & " >"
            txtPhoneNumber.Text = strBusinessFaxNo
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139592), ex.Message, "")
        End Try

    End Sub
    Private Sub tsmHomePhoneNo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo1.Click
        Try
            intPhoneNoTab = 4
            btnPhone.Text = tsmHomePhoneNo1.Text & " >"
            txtPhoneNumber.Text = strHomePhoneNo1
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139600), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmHomePhoneNo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomePhoneNo2.Click
        Try
            intPhoneNoTab = 5
            btnPhone.Text = tsmHomePhoneNo2.Text & " >"
            txtPhoneNumber.Text = strHomePhoneNo2
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139608), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmHomeFaxNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeFaxNo.Click
        Try
            intPhoneNoTab = 6
            btnPhone.Text = tsmHomeFaxNo.Text & " >"
            txtPhoneNumber.Text = strHomeFaxNo
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139616), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmMobileNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMobileNo.Click
        Try
            intPhoneNoTab = 7
            btnPhone.Text = tsmMobileNo.Text & " >"
            txtPhoneNumber.Text = strMobileNo
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139624), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmOtherPhoneNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherPhoneNo.Click
        Try
            intPhoneNoTab = 8
            btnPhone.Text = tsmOtherPhoneNo.Text & " >"
            txtPhoneNumber.Text = strOtherPhoneNo
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139632), ex.Message, "")
        End Try
    End Sub
    Private Sub tsmOtherFaxNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherFaxNo.Click
        Try
            intPhoneNoTab = 9
            btnPhone.Text = tsmOtherFaxNo.Text & " >"
            txtPhoneNumber.Text = strOtherFaxNo
            SetDefaultPhone()
            SetDefaultPrimaryPhone()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139640), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Checked only when the shown slot is primary. Enabled when no phone is primary or the shown
    ''' slot is the primary one, so the primary can only move after it is cleared.
    ''' </summary>
    Private Sub SetDefaultPrimaryPhone()
        Try
            If intPrimaryPhone = intPhoneNoTab Then
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If
            If intPrimaryPhone = 0 Then
                chkPrimaryPhoneNo.Enabled = True
            Else
                chkPrimaryPhoneNo.Enabled = (chkPrimaryPhoneNo.Checked = True)
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139644), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same checked and enabled rule to the address block shown in intAddressTab.
    ''' </summary>
    Private Sub SetDefaultPrimaryAddress()
        Try
            If intPrimaryAddress = intAddressTab Then
                chkPrimaryAddress.Checked = True
            Else
                chkPrimaryAddress.Checked = False
            End If
            If intPrimaryAddress = 0 Then
                chkPrimaryAddress.Enabled = True
            Else
                chkPrimaryAddress.Enabled = (chkPrimaryAddress.Checked = True)
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139648), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Entering an address box clears its placeholder. The city, state, zip and country handlers
    ''' below do the same with their own placeholders.
    ''' </summary>
    Private Sub txtStreet_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStreet.GotFocus
        Try
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then
                txtStreet.Text = ""
            End If
            txtStreet.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139652), ex.Message, "")
        End Try

    End Sub
    Private Sub txtCity_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCity.GotFocus
        Try
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then
                txtCity.Text = ""
            End If
            txtCity.StateCommon.Content.Color1 = Color.Black
            ' Clearing AcceptButton stops Enter from clicking a default button. The form's own
            ' code never sets it again.
            AcceptButton = Nothing
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139656), ex.Message, "")
        End Try

    End Sub
    Private Sub txtState_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtState.GotFocus
        Try
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                txtState.Text = ""
            End If
            txtState.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139660), ex.Message, "")
        End Try

    End Sub
    Private Sub txtZipCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZipCode.GotFocus
        Try

            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then
                txtZipCode.Text = ""
            End If
            txtZipCode.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139664), ex.Message, "")
        End Try

    End Sub
    Private Sub txtCountry_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountry.GotFocus
        Try
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then
                txtCountry.Text = ""
            End If
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139668), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when the lookup database exists and the city or state box still holds its
    ''' placeholder. City and state are filled only when the lookup returns both. The country is
    ''' kept whenever the lookup returns AppSettings.CountryCanada.
    ''' </summary>
    Private Sub txtZipCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                            Handles txtZipCode.Validated

        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strCountry As String = ""

        Try

            If AppState.IsDatabaseFileFound = False Then
                Exit Sub
            End If

            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Or _
                      UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                SalesHelpers.GetDatabaseInfo(txtZipCode.Text, strCity, strState, strCountry)
                If strState <> "" And strCity <> "" Then
                    txtCity.Text = strCity
                    txtState.Text = strState
                    If strCountry <> AppSettings.CountryCanada Then
                        txtCountry.Text = strCountry
                    End If
                    txtCity.StateCommon.Content.Color1 = Color.Black
                    txtState.StateCommon.Content.Color1 = Color.Black
                    txtCountry.StateCommon.Content.Color1 = Color.Black
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139672), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Leaving any of the five address boxes passes all five to ShowGuestFields for the shown
    ''' block, then refreshes that block's menu check and the colours. DoEvents lets pending window
    ''' messages run between the steps.
    ''' </summary>
    Private Sub txtAddress_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStreet.Validating, txtCity.Validating, txtState.Validating, txtZipCode.Validating, txtCountry.Validating
        Try
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ShowGuestFields(GuestInfo, _
                                   intAddressTab, _
                                   txtStreet, _
                                   txtCity, _
                                   txtState, _
                                   txtZipCode, _
                                   txtCountry)
            System.Windows.Forms.Application.DoEvents()
            SetDefaultTButton()
            System.Windows.Forms.Application.DoEvents()
            SetDefaultAddress()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139676), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Fires on every keystroke and on every programmatic assignment. The text is stored into slot
    ''' intEmailTab, and the cached copy for that slot is refreshed.
    ''' </summary>
    Private Sub txtEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged

        Try
            GuestFormModule.StoreDocumentNumber(GuestInfo, intEmailTab, txtEmail)
            ShowEmail()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139680), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' An empty or blank email is accepted. A non-empty invalid address shows an error and sets
    ''' e.Cancel, which keeps focus in the box.
    ''' </summary>
    Private Sub txtEmail_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating
        Try

            If Len(Trim(txtEmail.Text)) = 0 Then
                Exit Sub
            End If

            Dim clsEmail As New Email
            If clsEmail.isEmailAddressValid(txtEmail.Text.ToString.Trim) = False Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(225, Resources2.StringTable.GetString2(139684)), _
                                                                            AppState.AppTitle, _
                                                                            MessageBoxIcon.Error)
                e.Cancel = True
            End If
            clsEmail = Nothing
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139688), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " BUTTONS "

    Private Sub DisposeDictionary()
        Try
            Dim dicContactInfo As Dictionary(Of Integer, String) = GuestInfo
            dicContactInfo = Nothing
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139692), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the input, saves, and on success resets to a blank record. Validation or save
    ''' failures leave the entered data on screen.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If SetCDictionary() = False Then Exit Sub
            DisposeDictionary()
            If AIUCdatabase() = True Then
                AddNewContacts()
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139696), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the service's save result. An exception is reported and treated as a failed save.
    ''' </summary>
    Private Function AIUCdatabase() As Boolean
        Try
            Return contactService.SaveGroupInfo(GuestInfo, strGUID, intmode_button)
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139700), ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' SetDefaultDictionary runs before CloseButtonClicked so the fresh snapshot matches the
    ''' fields. AskConFirmation then sees no change and returns 0, and the close goes ahead without
    ''' a prompt.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If SetCDictionary() = False Then Exit Sub
            DisposeDictionary()
            If AIUCdatabase() = True Then
                SetDefaultDictionary()
                CloseButtonClicked(sender, e)
                Me.Close()
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139704), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' AskConFirmation codes: 1 means Yes, save and close; 3 means Cancel, keep the form open; 2
    ''' means No. The default 0 means unchanged or an error, and like 2 it falls through to reset
    ''' ActiveRequestCount and close.
    ''' </summary>
    Private Sub CloseButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            Select Case AskConFirmation()
                Case 1
                    '' Save and Close
                    btnSaveClose_Click(sender, e)
                Case 3
                    Exit Sub
                Case 2
                    '' Do Not Save, Cancel the screen
            End Select
            AppState.ActiveRequestCount = 0
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139708), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the current field values in each control's Tag. Text boxes are trimmed except the
    ''' group name and remark. AskConFirmation compares against these values.
    ''' </summary>
    Private Sub SetDefaultDictionary()
        Try
            txtGroupName.Tag = txtGroupName.Text
            txtFullName.Tag = Trim(txtFullName.Text)
            txtStreet.Tag = Trim(txtStreet.Text)
            txtCity.Tag = Trim(txtCity.Text)
            txtState.Tag = Trim(txtState.Text)
            txtZipCode.Tag = Trim(txtZipCode.Text)
            txtCountry.Tag = Trim(txtCountry.Text)
            txtPhoneNumber.Tag = Trim(txtPhoneNumber.Text)
            txtEmail.Tag = Trim(txtEmail.Text)
            chkPrimaryAddress.Tag = chkPrimaryAddress.CheckState
            chkPrimaryEmail.Tag = chkPrimaryEmail.CheckState
            chkPrimaryPhoneNo.Tag = chkPrimaryPhoneNo.CheckState
            txtRemark.Tag = txtRemark.Text
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139712), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after LoadGroupInfo and ResetPrimary both succeed. On an exception the error is
    ''' reported and the default False is returned, which makes the Load handler close the form.
    ''' </summary>
    Private Function ALoadDataInDictionary() As Boolean
        Try
            With contactService
                .LoadGroupInfo(intmode_button, GuestInfo)
                ResetPrimary()
            End With
            ALoadDataInDictionary = True
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139716), ex.Message, "")
        End Try

    End Function
    ''' <summary>
    ''' Any difference between a field and its Tag snapshot counts as a change. The function returns
    ''' 1 for Yes, 2 for No and 3 for Cancel. With no change, or after an exception, it returns the
    ''' Integer default 0.
    ''' </summary>
    Private Function AskConFirmation() As Integer
        Try
            Dim msgResult As MsgBoxResult
            Dim blnChanged As Boolean = Trim(txtFullName.Text) <> txtFullName.Tag Or _
                                   Trim(txtStreet.Text) <> txtStreet.Tag Or _
                                   Trim(txtCity.Text) <> txtCity.Tag Or _
                                   Trim(txtState.Text) <> txtState.Tag Or _
                                   Trim(txtZipCode.Text) <> txtZipCode.Tag Or _
                                   Trim(txtCountry.Text) <> txtCountry.Tag Or _
                                   Trim(txtPhoneNumber.Text) <> txtPhoneNumber.Tag Or _
                                   Trim(txtEmail.Text) <> txtEmail.Tag Or _
                                   chkPrimaryAddress.CheckState <> chkPrimaryAddress.Tag Or _
                                   chkPrimaryEmail.CheckState <> chkPrimaryEmail.Tag Or _
                                   chkPrimaryPhoneNo.CheckState <> chkPrimaryPhoneNo.Tag Or _
                                   txtRemark.Text <> txtRemark.Tag

            If blnChanged = True Then
                msgResult = zaldetiaMsgBox.Show(Localizer.GetMessage(427, Resources2.StringTable.GetString2(139720)), _
                                                     AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

                If msgResult = MsgBoxResult.Cancel Then
                    Return 3
                ElseIf msgResult = MsgBoxResult.Yes Then
                    Return 1
                Else
                    Return 2
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139724), ex.Message, "")
        End Try
    End Function
    ''' <summary>
    ''' In edit mode plain Save is hidden and saveCloseMode 1 picks one Save &amp; Close caption,
    ''' any other value the other. In new mode both buttons appear.
    ''' </summary>
    Private Sub SetButtonString()
        If intmode_button > 0 Then
            btnSave.Visible = False
            If saveCloseMode = 1 Then
                btnSaveClose.Text = Localizer.GetMessage(428, Resources2.StringTable.GetString2(139728))
            Else
                btnSaveClose.Text = Localizer.GetMessage(158, Resources2.StringTable.GetString2(139732))
            End If
        Else
            btnSave.Visible = True
            btnSaveClose.Text = Localizer.GetMessage(447, Resources2.StringTable.GetString2(139736))
        End If
    End Sub
    ''' <summary>
    ''' Blocks saving unless name part 4 or 6 is filled. Example: keys 4 and 6 empty with "Team A"
    ''' in the group box skips the first message but then shows the second, focuses the name box and
    ''' returns False. When the name and group boxes are both empty, a different message is shown
    ''' with [Field] replaced by the collected field names.
    ''' </summary>
    Private Function SetCDictionary() As Boolean
        Try
            'Init Var
            Dim strMessage As String = ""
            Dim strFocus As String = ""
            If GuestInfo.Item(4) = "" And GuestInfo.Item(6) = "" Then
                strMessage = IIf(strMessage = "", "Contact Group Name", strMessage & " , Contact Group Name")
                If strFocus = "" Then
                    strFocus = "Fullname"
                End If
            End If

            If Trim(txtFullName.Text) = "" And Trim(txtGroupName.Text) = "" Then

                Dim sMessage As String = Localizer.GetMessage(450, Resources2.StringTable.GetString2(139752))
                sMessage += vbNewLine
                sMessage += Localizer.GetMessage(451, Resources2.StringTable.GetString2(139760))
                sMessage = Replace(sMessage, "[Field]", strMessage)
                zaldetiaMsgBox.Show(sMessage, AppState.AppTitle, _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If strMessage <> "" Then
                Dim strTempMessage As String = Localizer.GetMessage(452, Resources2.StringTable.GetString2(139768))
                strTempMessage &= vbNewLine & strMessage
                zaldetiaMsgBox.Show(strTempMessage, AppState.AppTitle, _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

                Select Case strFocus
                    Case "Fullname"
                        txtFullName.Focus()
                    Case "Address"
                        txtStreet.Focus()
                    Case "PhoneNumber"
                        txtPhoneNumber.Focus()
                End Select
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139788), ex.Message, "")
            'Set True to make it safe from error
            Return True
        End Try
    End Function


#End Region

#Region " EMERGENCY CONTACT GROUP NAME"

    ''' <summary>
    ''' The trimmed group name goes into key 188 when the box loses focus. There is no error handler
    ''' here.
    ''' </summary>
    Private Sub txtGroupName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGroupName.Validating
        GuestInfo.Item(188) = Trim(txtGroupName.Text)
    End Sub

#End Region

#Region " REMARK AND GROUP "
    ''' <summary>
    ''' Stores the remark into slot intRemark on every change, including programmatic ones, then
    ''' refreshes the menu check.
    ''' </summary>
    Private Sub txtRemark_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemark.TextChanged
        Try
            GuestFormModule.StoreComment(GuestInfo, intRemark, txtRemark)
            ShowRemark()
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139792), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows remark slot 1 from key 81. Assigning the text raises txtRemark_TextChanged, which
    ''' stores the same value back.
    ''' </summary>
    Private Sub tsmGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmGroup.Click
        Try
            intRemark = 1
            btnRemark.Text = tsmGroup.Text & " >"
            txtRemark.Text = GuestInfo.Item(81)
            If txtRemark.Text = "" Then
                txtRemark.Focus()
            End If
            ShowRemark()

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139800), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' An argument of 0 means the current slot. Only slot 1 is handled; any other number does
    ''' nothing.
    ''' </summary>
    Private Sub ShowRemark(Optional ByVal intSelect As Integer = 0)
        Try
            If intSelect = 0 Then
                intSelect = intRemark
            End If
            Select Case intSelect
                Case 1
                    strRemark = GuestFormModule.LoadComment(GuestInfo, intSelect)
                    tsmGroup.Checked = IIf(strRemark <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139804), ex.Message, "")
        End Try

    End Sub
#End Region

#Region " CHECKBOX "
    ''' <summary>
    ''' Maps the combo index to category 1, 2 or 3 and runs that category's phone, address and email
    ''' menu clicks. Index 2 shows phone slot 8, address block 3 and email slot 3. It then sets
    ''' chkPrimary by the same checked and enabled rule as the per-field checkboxes.
    ''' </summary>
    Private Sub cboPrimary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrimary.SelectedIndexChanged

        If AppState.blnCBLoading = True Then Exit Sub

        If cboPrimary.SelectedIndex = 0 Then
            intPrimaryInfo_checkbox = 1
        ElseIf cboPrimary.SelectedIndex = 1 Then
            intPrimaryInfo_checkbox = 2
        Else
            intPrimaryInfo_checkbox = 3
        End If

        If cboPrimary.SelectedIndex = 0 Then
            tsmBusinessPhoneNo1_Click(sender, e)
            tsmBusinessAdd_Click(sender, e)
            tsmBusinessEmail_Click(sender, e)
        ElseIf cboPrimary.SelectedIndex = 1 Then
            tsmHomePhoneNo1_Click(sender, e)
            tsmHomeAdd_Click(sender, e)
            tsmHomeEmail_Click(sender, e)
        Else
            tsmOtherPhoneNo_Click(sender, e)
            tsmOtherAdd_Click(sender, e)
            tsmOtherEmail_Click(sender, e)
        End If
        If intPrimaryInfo = intPrimaryInfo_checkbox Then
            chkPrimary.Checked = True
        Else
            chkPrimary.Checked = False
        End If
        If intPrimaryInfo = 0 Then
            chkPrimary.Enabled = True
        Else
            chkPrimary.Enabled = (chkPrimary.Checked = True)
        End If

        txtPhoneNumber.Focus()

    End Sub

    ''' <summary>
    ''' A disabled box is ignored. Checking it makes the shown block primary, and unchecking stores
    ''' 0. Example: checking while the home block is shown writes 2 to key 69.
    ''' </summary>
    Private Sub chkPrimaryAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimaryAddress.Click
        Try
            If chkPrimaryAddress.Enabled = False Then Exit Sub
            If chkPrimaryAddress.Checked = True Then
                intPrimaryAddress = intAddressTab
            Else
                intPrimaryAddress = 0
            End If
            GuestInfo.Item(69) = intPrimaryAddress

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139808), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Works like the address handler, but for the email slot and key 74.
    ''' </summary>
    Private Sub chkPrimaryEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimaryEmail.Click
        Try
            If chkPrimaryEmail.Enabled = False Then Exit Sub

            If chkPrimaryEmail.Checked = True Then
                intPrimaryEmail = intEmailTab
            Else
                intPrimaryEmail = 0
            End If
            GuestInfo.Item(74) = intPrimaryEmail
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139812), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Works like the address handler, but for the phone slot and key 70.
    ''' </summary>
    Private Sub chkPrimaryPhoneNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimaryPhoneNo.Click
        Try
            If chkPrimaryPhoneNo.Enabled = False Then Exit Sub

            If chkPrimaryPhoneNo.Checked = True Then
                intPrimaryPhone = intPhoneNoTab
            Else
                intPrimaryPhone = 0
            End If
            GuestInfo.Item(70) = intPrimaryPhone

        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139816), ex.Message, "")
        End Try


    End Sub
    ''' <summary>
    ''' Copies chkPrimary's state to the three field checkboxes and runs their click handlers so
    ''' each primary follows the slot on screen. A field handler exits when its box is disabled, so
    ''' that field's Checked changes but its stored primary stays.
    ''' </summary>
    Private Sub chkPrimary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrimary.Click
        If chkPrimary.Enabled = False Then Exit Sub
        chkPrimaryPhoneNo.Checked = chkPrimary.Checked
        chkPrimaryPhoneNo_Click(sender, e)
        chkPrimaryAddress.Checked = chkPrimary.Checked
        chkPrimaryAddress_Click(sender, e)
        chkPrimaryEmail.Checked = chkPrimary.Checked
        chkPrimaryEmail_Click(sender, e)
        If chkPrimary.Checked = True Then
            intPrimaryInfo = intPrimaryInfo_checkbox
        Else
            intPrimaryInfo = 0
        End If
    End Sub

#End Region

#Region " Button Get Zip Code"
    ''' <summary>
    ''' Skips an empty zip or the literal MANUAL. Unlike txtZipCode_Validated, it overwrites city
    ''' and state even when the lookup returns empty, and it keeps the country when the lookup
    ''' returns AppSettings.CountryCanada.
    ''' </summary>
    Private Sub btnGetZipData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetZipData.Click
        If txtZipCode.Text = "" Or txtZipCode.Text = "MANUAL" Then Exit Sub

        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strCountry As String = ""

        Try
            txtCity.Text = ""
            txtState.Text = ""

            SalesHelpers.GetDatabaseInfo(txtZipCode.Text, strCity, strState, strCountry)

            txtCity.Text = strCity
            txtState.Text = strState
            If strCountry <> AppSettings.CountryCanada Then
                txtCountry.Text = strCountry
            End If

            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(strForm_Name & Resources2.StringTable.GetString2(139824), ex.Message, "")
        End Try
    End Sub
#End Region

End Class
