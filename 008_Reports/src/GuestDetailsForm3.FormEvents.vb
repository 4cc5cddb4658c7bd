' Runs the guest details form's lifecycle and edit events. On load it sets up shared helpers, lays
' out the form, and picks titles and whether to populate from stored data using the Action letter
' and the mode fields. On close it sends registration e-mails and logs activity unless Action
' matches one resource string, then deletes per-guest files from the picture and guest-image
' folders. The document grid's buttons pass rows to GuestDocumentForm or PaymentRecord2 and
' rebuild the grid with LoadDocuments. Menu items for e-mail, address and phone kinds move values
' between the shared FieldValues dictionary and single text boxes, then refresh check marks; most
' handlers report failures through AppState.HandleError instead of throwing.
Imports System.IO
Imports System.ComponentModel
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Navigator
Imports System.Management
Imports System.Data.SqlClient

Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "   Variables   "


#End Region


#Region ".   Methods   ."


#End Region


#Region "Events Calls from multiple files"


    ''' <summary>
    ''' Opens GuestDocumentForm for the selected document row and reloads the grid only when the
    ''' dialog returns True. Rows whose column 2 equals 1 are counted first, and that count goes to
    ''' SetCardMode before the dialog is shown.
    ''' </summary>
    Private Sub SaveDocuments(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentEdit.Click
        Dim intFlipNumber As Integer = 0
        Try
            Dim i As Integer, intCount As Integer = 0
            For i = 0 To dgDocumentType.RowCount - 1
                If dgDocumentType.Item(2, i).Value = 1 Then
                    intCount = intCount + 1
                End If
            Next

            My.Forms.GuestDocumentForm.SetCardMode(intCount)

            If dgDocumentType.SelectedRows.Count > 0 Then
                ' The selected index is remembered so the same row can be reselected after
                ' LoadDocuments rebuilds the grid; with nothing selected, _retryCount keeps its
                ' previous value.
                _retryCount = dgDocumentType.SelectedRows(0).Index
            End If

            ' The first two branches differ only in the sixth argument (_pageCount versus -1) and
            ' both pass the sequence number from FieldValues(2) with _documentIndex; the final
            ' branch passes _addressMode and RoomId instead.
            If Action = Resources2.StringTable.GetString2(158668) Then
                My.Forms.GuestDocumentForm.SetSequenceNumber(Val(FieldValues(2)))
                intFlipNumber = _documentIndex
                ' Val turns non-numeric text in cell 5 into 0 rather than throwing, so CInt always
                ' receives a number.
                My.Forms.GuestDocumentForm.SetDocumentTypeId(CInt(Val(dgDocumentType.SelectedRows(0).Cells(5).Value)))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Action, dgDocumentType.SelectedRows(0).Cells(1).Value.ToString, _
                                                                   dgDocumentType.SelectedRows(0).Cells(4).Value.ToString, _
                                                                   intFlipNumber, _
                                                                  _pageCount, _
                                                                  Val(FieldValues(2)), Nothing, Nothing, Nothing, 0) = True Then
                    ' Reloading and flagging changes only on True means a cancelled dialog leaves
                    ' the grid and _hasChanges untouched.
                    LoadDocuments(False)
                    _hasChanges = True
                End If

            ElseIf Action = Resources2.StringTable.GetString2(158672) Then
                My.Forms.GuestDocumentForm.SetSequenceNumber(Val(FieldValues(2)))
                intFlipNumber = _documentIndex
                My.Forms.GuestDocumentForm.SetDocumentTypeId(CInt(Val(dgDocumentType.SelectedRows(0).Cells(5).Value)))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Action, dgDocumentType.SelectedRows(0).Cells(1).Value.ToString, _
                                                                   dgDocumentType.SelectedRows(0).Cells(4).Value.ToString, _
                                                                   intFlipNumber, _
                                                                  -1, _
                                                                  Val(FieldValues(2)), Nothing, Nothing, Nothing, 0) = True Then
                    LoadDocuments(False)
                    _hasChanges = True
                End If
            Else
                ' Any Action that matches neither resource string takes this branch, keyed on
                ' _addressMode instead of _documentIndex.
                intFlipNumber = _addressMode
                My.Forms.GuestDocumentForm.SetDocumentTypeId(CInt(Val(dgDocumentType.SelectedRows(0).Cells(5).Value)))
                If My.Forms.GuestDocumentForm.ShowPaymentDialog(GuestId, Action, dgDocumentType.SelectedRows(0).Cells(1).Value.ToString, _
                                                                   dgDocumentType.SelectedRows(0).Cells(4).Value.ToString, _
                                                                   intFlipNumber, _
                                                                  -1, _
                                                                  RoomId, Nothing, Nothing, Nothing, 0) = True Then
                    LoadDocuments(False)
                    _hasChanges = True
                End If
            End If

            'put the row back that we are looking at
            If dgDocumentType.RowCount > 0 Then
               ' The RowCount test stops a reselect on an empty grid after the reload.
               SalesHelpers.SelectRowAndCell(dgDocumentType, _retryCount)
            End If

            ' Assigning Nothing to a My.Forms entry disposes that instance, so the next access
            ' creates a fresh form with default state; this line is skipped when an exception
            ' jumps to the catch.
            My.Forms.GuestDocumentForm = Nothing

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158676), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Passes every checked document row to PaymentRecord2 after the user confirms, then reloads
    ''' the grid once.
    ''' </summary>
    Private Sub DeleteCheckedDocuments(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentDelete.Click
        ' Moving focus off the grid first lets a checkbox still being edited be committed before
        ' column 0 is read.
        chkAll.Focus()
        Try
            'make sure we have a record to delete
            If SalesHelpers.CountCheckedRows(dgDocumentType) = 0 Then
                ' With no checked rows the user is warned and nothing else happens.
                zaldetiaMsgBox.Show(Localizer.GetMessage(107, Resources2.StringTable.GetString2(158680)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'ask person if they are sure
            If zaldetiaMsgBox.Show(Localizer.GetMessage(637, Resources2.StringTable.GetString2(158684)), _
                              AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                ' Answering No returns before any row is touched.
                Exit Sub
            End If

            Dim i As Integer
            Dim dlete As New PaymentRecord2
            ' The transaction type is set once from Action and applies to every row in the loop.
            dlete.SetTransactionType(Action)

            For i = 0 To dgDocumentType.Rows.Count - 1
                ' Column 0 holds the check state and column 1 the id; a column 1 value CInt cannot
                ' convert throws, so later rows are skipped and the reload below does not run.
                If dgDocumentType.Item(0, i).Value = True Then
                    dlete.SendTemplateMail(CInt(dgDocumentType.Item(1, i).Value.ToString))
                End If
            Next i
            ' Changes are flagged and the grid rebuilt once, after all checked rows are processed.
            _hasChanges = True
            LoadDocuments(False)
            dlete = Nothing
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158688), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the check mark for the current PrimaryAddressChoice only, checking it when any of that
    ''' kind's five FieldValues entries is non-empty. Keys are 9–13 for 1, 29–33 for 2 and 54–58 for
    ''' 3; for example, choice 2 with only key 32 filled checks tsmHomeAdd. Other choices, and the
    ''' other two items, are left as they are.
    ''' </summary>
    Private Sub UpdateAddressCheckboxes()
        Try
            Select Case PrimaryAddressChoice
                Case 1
                    If FieldValues(9) <> "" Or FieldValues(10) <> "" Or FieldValues(11) <> "" Or FieldValues(12) <> "" Or FieldValues(13) <> "" Then
                        tsmBusinessAdd.Checked = True
                    Else
                        tsmBusinessAdd.Checked = False
                    End If
                Case 2
                    If FieldValues(29) <> "" Or FieldValues(30) <> "" Or FieldValues(31) <> "" Or FieldValues(32) <> "" Or FieldValues(33) <> "" Then
                        tsmHomeAdd.Checked = True
                    Else
                        tsmHomeAdd.Checked = False
                    End If
                Case 3
                  If FieldValues(54) <> "" Or FieldValues(55) <> "" Or FieldValues(56) <> "" Or FieldValues(57) <> "" Or FieldValues(58) <> "" Then
                    tsmOtherAdd.Checked = True
                Else
                    tsmOtherAdd.Checked = False
                End If
            End Select
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158692), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the five entries for one address kind into the shared street, city, state, zip and
    ''' country boxes, using the same key blocks as UpdateAddressCheckboxes. A type outside 1–3
    ''' changes nothing; a missing key throws after earlier boxes were already filled.
    ''' </summary>
    Private Sub LoadAddressFields(ByVal dicGuestInfo As Dictionary(Of Integer, String), ByVal intAddressType As Integer)
        Try
            Select Case intAddressType
                Case 1 'bus
                    txtStreet.Text = dicGuestInfo(9)
                    txtCity.Text = dicGuestInfo(10)
                    txtState.Text = dicGuestInfo(11)
                    txtZipCode.Text = dicGuestInfo(12)
                    txtCountry.Text = dicGuestInfo(13)
                Case 2  'home
                    txtStreet.Text = dicGuestInfo(29)
                    txtCity.Text = dicGuestInfo(30)
                    txtState.Text = dicGuestInfo(31)
                    txtZipCode.Text = dicGuestInfo(32)
                    txtCountry.Text = dicGuestInfo(33)
                Case 3 'other
                    txtStreet.Text = dicGuestInfo(54)
                    txtCity.Text = dicGuestInfo(55)
                    txtState.Text = dicGuestInfo(56)
                    txtZipCode.Text = dicGuestInfo(57)
                    txtCountry.Text = dicGuestInfo(58)
            End Select

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158696), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores GuestFormModule.CurrentPhoneNumber into the property for PrimaryPhoneChoice 1–9 and
    ''' checks that kind's menu item when the stored number is non-empty. OnPhoneValidating calls
    ''' this right after ParseGuestEntry; values outside 1–9 change nothing.
    ''' </summary>
    Private Sub UpdatePhoneCheckboxes()
        Try
            Select Case PrimaryPhoneChoice
                Case 1
                    BusinessPhone1 = GuestFormModule.CurrentPhoneNumber
                    tsmBusinessPhoneNo1.Checked = IIf(BusinessPhone1 <> "", True, False)
                Case 2
                    BusinessPhone2 = GuestFormModule.CurrentPhoneNumber
                    tsmBusinessPhoneNo2.Checked = IIf(BusinessPhone2 <> "", True, False)
                Case 3
                    BusinessFax = GuestFormModule.CurrentPhoneNumber
                    tsmBusinessFaxNo.Checked = IIf(BusinessFax <> "", True, False)
                Case 4
                    HomePhone1 = GuestFormModule.CurrentPhoneNumber
                    tsmHomePhoneNo1.Checked = IIf(HomePhone1 <> "", True, False)
                Case 5
                    HomePhone2 = GuestFormModule.CurrentPhoneNumber
                    tsmHomePhoneNo2.Checked = IIf(HomePhone2 <> "", True, False)
                Case 6
                    HomeFax = GuestFormModule.CurrentPhoneNumber
                    tsmHomeFaxNo.Checked = IIf(HomeFax <> "", True, False)
                Case 7
                    MobilePhone = GuestFormModule.CurrentPhoneNumber
                    tsmMobileNo.Checked = IIf(MobilePhone <> "", True, False)
                Case 8
                    OtherPhone = GuestFormModule.CurrentPhoneNumber
                    tsmOtherPhoneNo.Checked = IIf(OtherPhone <> "", True, False)
                Case 9
                    OtherFax = GuestFormModule.CurrentPhoneNumber
                    tsmOtherFaxNo.Checked = IIf(OtherFax <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158700), ex.Message, "")
        End Try
    End Sub


#End Region

#Region "   Events   "


    ''' <summary>
    ''' Each time the form is activated it is raised above sibling windows.
    ''' </summary>
    Private Sub BringFormToFront(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Removes per-guest files under the guest image folder, only when the notes folder setting is
    ''' on; the BranchName path segment is added only when ShowParameters is set.
    ''' </summary>
    Private Sub CleanUpTempFiles()
        Dim strFile As String
        Dim strPath As String = ""
        strFile = ""

        Try
            If AppState.IsNotesFolderEnabled Then
                If AppSettings.ShowParameters Then
                    strPath = AppState.GuestImageFolder & Resources2.StringTable.GetString2(158704) & AppState.BranchName & Resources2.StringTable.GetString2(158708)
                Else
                    strPath = AppState.GuestImageFolder & Resources2.StringTable.GetString2(158712)
                End If

                ' The first Dir call only tests whether any match exists; one named file is then
                ' deleted directly before the loop.
                If Trim(Dir(strPath & Resources2.StringTable.GetString2(158716) & GuestId & Resources2.StringTable.GetString2(158720), FileAttribute.Normal)) <> "" Then
                    strFile = strPath & Resources2.StringTable.GetString2(158724) & GuestId & Resources2.StringTable.GetString2(158728)
                    If File.Exists(strFile) Then
                        File.Delete(strFile)
                    End If
                    ' Each pass restarts Dir with the same pattern, and since the previous match
                    ' was deleted it returns the next remaining one; an empty result ends the
                    ' loop. A delete that fails throws, which leaves the loop through the catch.
                    Do
                        strFile = Trim(Dir(strPath & Resources2.StringTable.GetString2(158732) & GuestId & Resources2.StringTable.GetString2(158736), FileAttribute.Normal))
                        If strFile = "" Then
                            Exit Do
                        End If
                        File.Delete(strPath & Resources2.StringTable.GetString2(158740) & strFile)
                    Loop
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158744), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same deletion pattern as CleanUpTempFiles, but under PictureFolder, gated on IsCodeEnabled
    ''' and on Action differing from one resource string.
    ''' </summary>
    Private Sub CleanUpLocalFiles()
        Dim strFile As String
        Dim strPath As String = ""
        strFile = ""

        Try
            If AppState.IsCodeEnabled And Action <> Resources2.StringTable.GetString2(158748) Then
                If AppSettings.ShowParameters Then
                    strPath = AppState.PictureFolder & Resources2.StringTable.GetString2(158752) & AppState.BranchName & Resources2.StringTable.GetString2(158756)
                Else
                    strPath = AppState.PictureFolder & Resources2.StringTable.GetString2(158760)
                End If

                If Trim(Dir(strPath & Resources2.StringTable.GetString2(158764) & GuestId & Resources2.StringTable.GetString2(158768), FileAttribute.Normal)) <> "" Then
                    strFile = strPath & Resources2.StringTable.GetString2(158772) & GuestId & Resources2.StringTable.GetString2(158776)
                    If File.Exists(strFile) Then
                        File.Delete(strFile)
                    End If
                    Do
                        strFile = Trim(Dir(strPath & Resources2.StringTable.GetString2(158780) & GuestId & Resources2.StringTable.GetString2(158784), FileAttribute.Normal))
                        If strFile = "" Then
                            Exit Do
                        End If
                        File.Delete(strPath & Resources2.StringTable.GetString2(158788) & strFile)
                    Loop
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158792), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' On close, e-mails and activity logging are skipped for one Action value; file cleanup runs
    ''' for every Action.
    ''' </summary>
    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim strFile As String
        Dim strPath As String = ""
        strFile = ""

        Try
            If Action = Resources2.StringTable.GetString2(158796) Then
            Else
                ' Uses the _addressQueue created in OnFormLoad together with the current GuestId
                ' and RoomId.
                _addressQueue.SendRegistrationEmails(GuestId, RoomId)
                LogActivity(GuestId)
            End If

            'remove all temp files in the working dir.
            CleanUpLocalFiles()
            'remove all temp files in the temp dir.
            CleanUpTempFiles()

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158800), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Sets up the form, then uses Action ("A", "E" or "D") and a mode field to choose titles and
    ''' whether to fill from stored data; any other Action keeps the layout from LoadForm with no
    ''' title change.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Reading My.Forms.TapeChartForm creates that form's default instance if none exists
            ' yet.
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' Both delete buttons start hidden here.
            btnDocumentDelete.Visible = False
            btnVehicleDelete.Visible = False

            If Not AppState.IsDatabaseFileFound Then
                btnGetZipData.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If

            ' OnFormClosed calls into this repository, so it is created before anything that could
            ' fail later in load.
            _addressQueue = New ContactRepository

            ' The shared lookup table is created only when absent, so one built by an earlier form
            ' is reused.
            If SalesHelpers.LookupTable Is Nothing Then
                SalesHelpers.LookupTable = New DataTable
            End If

            ' Layout and base loading run before the Action branches, which then override titles
            ' and the Save button.
            ApplyGuestTypeLayout()
            LoadForm()

            'Set form sub name and info name
            If Action = "A" Then
                ' The "[1]" placeholder is replaced with AppState.MessageTokenOne; a positive
                ' RoomId switches to showing an existing record, hiding Save and loading the
                ' picture.
                Me.Text = Replace(Resources2.StringTable.GetString2(158808), "[1]", AppState.MessageTokenOne)
                If RoomId > 0 Then
                    hgMain.Text = Replace(Resources2.StringTable.GetString2(158816), "[1]", AppState.MessageTokenOne)
                    btnSave.Visible = False
                    LoadGuestPicture()
                    ' If PopulateForm reports False, the form is closed from inside its own Load
                    ' handler.
                    If PopulateForm() = False Then
                        Me.Close()
                    End If
                Else
                    hgMain.Text = Replace(Resources2.StringTable.GetString2(158824), "[1]", AppState.MessageTokenOne)
                End If
            ElseIf Action = "E" Then
                Me.Text = Localizer.GetMessage(638, Resources2.StringTable.GetString2(158836))
                ' For "E" a positive _addressMode selects the populate path; unlike "A" and "D",
                ' no guest picture is loaded.
                If _addressMode > 0 Then
                    hgMain.Text = Localizer.GetMessage(639, Resources2.StringTable.GetString2(158840))
                    btnSave.Visible = False
                    If PopulateForm() = False Then
                        Me.Close()
                    End If
                Else
                    hgMain.Text = Localizer.GetMessage(640, Resources2.StringTable.GetString2(158844))
                End If
            ElseIf Action = "D" Then
                Me.Text = Localizer.GetMessage(641, Resources2.StringTable.GetString2(158852))
                ' For "D" the populate path is selected by a positive _documentIndex.
                If _documentIndex > 0 Then
                    hgMain.Text = Replace(Resources2.StringTable.GetString2(158856), "[1]", AppState.MessageTokenOne)
                    btnSave.Visible = False
                    LoadGuestPicture()
                    If PopulateForm() = False Then
                        Me.Close()
                    End If
                Else
                    hgMain.Text = Replace(Resources2.StringTable.GetString2(158864), "[1]", AppState.MessageTokenOne)
                End If
            End If

            ' The copy-address links are shown only while editing.
            If Action <> "E" Then
                lblCopyAddressShared.Visible = False
                lnkCopyBusinessAddress.Visible = False
                lnkCopyHomeAddress.Visible = False
                lnkCopyOtherAddress.Visible = False
            End If

            ' Runs last, after the Action branch has filled the controls.
            TagControlsWithValues()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158876), ex.Message, "")
        End Try
    End Sub

#Region "   Text Box Settings   "


    Private Sub OnFullNameEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFullName.GotFocus
        Try
            ' Text equal to AppState.DeviceLocation, compared case-insensitively, is cleared on
            ' focus; the text color is reset to black either way.
            If UCase(txtFullName.Text) = UCase(AppState.DeviceLocation) Then
                txtFullName.Text = ""
            End If
            txtFullName.StateCommon.Content.Color1 = System.Drawing.Color.Black
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158880), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Proper-cases the name when the setting is on, splits it into FieldValues, then reapplies the
    ''' default highlight; e.Cancel is never set, so focus can always leave.
    ''' </summary>
    Private Sub OnFullNameValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFullName.Validating
        Try
            If AppState.gblnNameProper Then
                txtFullName.Text = StrConv(txtFullName.Text, VbStrConv.ProperCase)

            End If
            'save the information to a dictionary
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            HighlightFullNameDefault()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158884), ex.Message, "")
        End Try
    End Sub

    Private Sub OnPhoneKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPhoneNumber.KeyPress
        ' Setting Handled to True swallows the key, so the module's check decides which characters
        ' reach the box.
        e.Handled = GuestFormModule.IsDelimiterChar(e.KeyChar, txtPhoneNumber)
    End Sub
    Private Sub OnPhoneValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPhoneNumber.Validating
        Try

            ' Parsing must come first, since UpdatePhoneCheckboxes reads the number this step
            ' leaves in GuestFormModule.CurrentPhoneNumber.
            GuestFormModule.ParseGuestEntry(FieldValues, PrimaryPhoneChoice, txtPhoneNumber)
            UpdatePhoneCheckboxes()

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158888), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For PrimaryEmailChoice 1–3, reads that kind's value from FieldValues through
    ''' LoadDocumentNumber, stores it in the matching property and checks its menu item when
    ''' non-empty.
    ''' </summary>
    Private Sub UpdateEmailCheckboxes()
        Try
          Select Case PrimaryEmailChoice
                Case 1
                    BusinessEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 1)
                    tsmBusinessEmail.Checked = IIf(BusinessEmail <> "", True, False)
                Case 2
                    HomeEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 2)
                    tsmHomeEmail.Checked = IIf(HomeEmail <> "", True, False)
                Case 3
                    OtherEmail = GuestFormModule.LoadDocumentNumber(FieldValues, 3)
                    tsmOtherEmail.Checked = IIf(OtherEmail <> "", True, False)
            End Select
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158892), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The primary e-mail box is checked only when the saved primary kind matches the current one.
    ''' With no saved primary (0) it stays enabled; otherwise it is enabled only while checked, for
    ''' example saved 2 and current 1 gives unchecked and disabled, current 2 gives checked and
    ''' enabled.
    ''' </summary>
    Private Sub UpdatePrimaryEmailCheckbox()
        Try
            If SavedPrimaryEmail = PrimaryEmailChoice Then
                chkPrimaryEmail.Checked = True
            Else
                chkPrimaryEmail.Checked = False
            End If

            If SavedPrimaryEmail = 0 Then
                chkPrimaryEmail.Enabled = True
            Else
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158896), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Switches to the business kind, showing FieldValues(71); an empty value puts focus in the box
    ''' for entry.
    ''' </summary>
    Private Sub OnBusinessEmailClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessEmail.Click
        Try
            PrimaryEmailChoice = 1
            btnEmail.Text = tsmBusinessEmail.Text & " E-mail"
            txtEmail.Text = FieldValues(71)

            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            ' Check marks are refreshed before the primary box, which depends on
            ' PrimaryEmailChoice already being set above.
            UpdateEmailCheckboxes()
            UpdatePrimaryEmailCheckbox()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158904), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the business item, using kind 2 and FieldValues(72).
    ''' </summary>
    Private Sub OnHomeEmailClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHomeEmail.Click
        Try
           PrimaryEmailChoice = 2
            btnEmail.Text = tsmHomeEmail.Text & " E-mail"
            txtEmail.Text = FieldValues(72)

            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            UpdateEmailCheckboxes()
            UpdatePrimaryEmailCheckbox()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158912), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the business item, using kind 3 and FieldValues(73).
    ''' </summary>
    Private Sub OnOtherEmailClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOtherEmail.Click
        Try
            PrimaryEmailChoice = 3
            btnEmail.Text = tsmOtherEmail.Text & " E-mail"
            txtEmail.Text = FieldValues(73)

            If txtEmail.Text = "" Then
                txtEmail.Focus()
            End If
            UpdateEmailCheckboxes()
            UpdatePrimaryEmailCheckbox()
        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158920), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the choice before LoadAddressFields reads it, then applies defaults, refreshes the
    ''' check marks, highlights, and updates the primary-address check in that order.
    ''' </summary>
    Private Sub OnBusinessAddressClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBusinessAdd.Click
        Try
            PrimaryAddressChoice = 1
            btnAddress.Text = tsmBusinessAdd.Text & " Address"

            LoadAddressFields(FieldValues, PrimaryAddressChoice)

            ApplyAddressDefaults()
            UpdateAddressCheckboxes()
            HighlightAddressDefaults()

            RefreshPrimaryAddressCheck()

        Catch ex As Exception
            AppState.HandleError(CaptionPrefix & Resources2.StringTable.GetString2(158928), ex.Message, "")
        End Try
    End Sub

#End Region

#End Region

End Class
