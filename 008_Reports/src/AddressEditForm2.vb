' A modal dialog for entering or viewing one address, with a grid of related phone, fax and email
' entries. ShowForEdit stores the type, address type ID and title in fields, then shows the form.
' Load builds mcAddress from those fields and, for a positive type, fills the controls from the
' stored record. Both save buttons go through SaveData, and a successful save sets blnRetValue,
' which ShowForEdit returns once the dialog closes. Grid clicks copy three IDs from the selected
' row into intPhoneID, intFaxID and intEmailID to open sub-dialogs or submit entries, and
' FormClosing runs three commands built around sTitle.
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit

Public Class AddressEditForm2
    Inherits KryptonForm

    ''' <summary>
    ''' Prefix for every error report in this form; each handler appends its own resource string to
    ''' it.
    ''' </summary>
    Private ReadOnly strModuleName As String = ResourceStrings.StringTable.GetString2(119884)

    ''' <summary>
    ''' Set by ShowForEdit before the form shows. Zero or less makes Load treat the form as a new
    ''' entry; above zero it loads the stored record and hides btnSave. It is also the first
    ''' argument to every phone, fax and email dialog.
    ''' </summary>
    Private intType As Integer
    Private intAddressTypeID As Integer
    Private sTitle As String
    ''' <summary>
    ''' The phone, fax and email IDs of the grid row being acted on. The grid handlers fill them
    ''' from cells 0, 1 and 2 of the selected row. ClearControls and the end of CellContentClick
    ''' reset them to -1.
    ''' </summary>
    Private intPhoneID As Integer
    Private intFaxID As Integer
    Private intEmailID As Integer
    ''' <summary>
    ''' Created in Load, so every method that uses it depends on Load having run first.
    ''' </summary>
    Private mcAddress As RecordManager
    Private ModifiedUser() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

    ''' <summary>
    ''' Reset to False on each ShowForEdit call and set True by a successful save from either
    ''' button. Clicking Save and then Cancel therefore still returns True.
    ''' </summary>
    Dim blnRetValue As Boolean

#Region "Data Columns - Phone"
    Private Const COL_PHON_ROWID As Integer = 0
    Private Const COL_PHON_RECTYPE As Integer = 1
    Private Const COL_PHON_RELATEDID As Integer = 2
    Private Const COL_PHON_ADDRESSTYPEID As Integer = 3
    Private Const COL_PHON_POTYPEID As Integer = 4
    Private Const COL_PHON_POADDRESSID As Integer = 5
    Private Const COL_PHON_POPATIENTTYPEID As Integer = 6
    Private Const COL_PHON_POPATIENTADDRESSID As Integer = 7
#End Region

    ''' <summary>
    ''' The fields must be set before ShowDialog because Load reads them when the form first shows.
    ''' The result is read only after the modal dialog closes, and any exception returns False.
    ''' </summary>
    Public Function ShowForEdit(ByVal intType As Integer, ByVal intAddressTypeID As Integer, ByVal sTitle As String) As Boolean
        Try

            blnRetValue = False
            Me.intType = intType
            Me.intAddressTypeID = intAddressTypeID
            Me.sTitle = sTitle

            Me.ShowDialog()

            Return blnRetValue

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120120), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the stored values into the controls as the getters stand: GetFirstName to street,
    ''' GetLastName to city, GetMiddleName to state, GetEmail to zip and GetVersion to the country
    ''' value. A failed LoadDescriptor returns False, which makes Load close the form.
    ''' </summary>
    Private Function GetAddressInfo() As Boolean
        Try
            With mcAddress
                If .LoadDescriptor() Then
                    txtStreet.Text = .GetFirstName()
                    txtCity.Text = .GetLastName()
                    txtState.Text = .GetMiddleName()
                    ZipTextBox.Text = .GetEmail()
                    cboCountry.SelectedValue = .GetVersion()
                    ' Only an active flag of exactly 1 checks the box. SaveData stores the
                    ' CheckState, so a saved Indeterminate (2) reloads as unchecked.
                    chkIsPrimaryAddress.Checked = IIf(.GetActiveFlag() = 1, True, False)
                Else
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120124), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blanks the fields, resets the three IDs, rebinds the country list and then selects
    ''' AppState.LastCode. It ends by calling SetModificationDate, so this cleared state becomes the
    ''' baseline that Dirty compares against.
    ''' </summary>
    Private Sub ClearControls()
        Try
            txtStreet.Text = ""
            txtCity.Text = ""
            txtState.Text = ""
            ZipTextBox.Text = ""

            intEmailID = -1
            intPhoneID = -1
            intFaxID = -1

            ComboCountry()
            cboCountry.Text = AppState.LastCode
            chkIsPrimaryAddress.Checked = False

            SetModificationDate()
        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120128), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Attaches SalesHelpers.SelectAllText to GotFocus on the four text boxes. Load calls it once;
    ''' calling it again would attach each handler a second time.
    ''' </summary>
    Private Sub SetLostFocusColor()
        AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler ZipTextBox.GotFocus, AddressOf SalesHelpers.SelectAllText

    End Sub

    ''' <summary>
    ''' Records each control's current value in its Tag, so the Tags hold the last saved or cleared
    ''' state.
    ''' </summary>
    Private Sub SetModificationDate()

        Try
            txtStreet.Tag = txtStreet.Text
            txtCity.Tag = txtCity.Text
            txtState.Tag = txtState.Text
            ZipTextBox.Tag = ZipTextBox.Text
            cboCountry.Tag = cboCountry.Text
            chkIsPrimaryAddress.Tag = chkIsPrimaryAddress.CheckState

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120132), ex.Message, "")
        End Try

        End Sub

    ''' <summary>
    ''' Returns True when any control differs from its Tag snapshot. For example, typing "Main St"
    ''' into the street box while its Tag is "" makes this True.
    ''' </summary>
    Private Function Dirty() As Boolean
        Try
            If txtStreet.Tag <> txtStreet.Text _
                Or txtCity.Tag <> txtCity.Text _
                Or txtState.Tag <> txtState.Text _
                Or ZipTextBox.Tag <> ZipTextBox.Text _
                Or cboCountry.Tag <> cboCountry.Text _
                Or chkIsPrimaryAddress.Tag <> chkIsPrimaryAddress.CheckState Then
                Return True
            End If
            Return False

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120136), ex.Message, "")
            Return False
        End Try

    End Function

    Private Function RequiredFields() As Boolean
        Try

            ' Validation fails only when all four text boxes are blank or whitespace. A zip alone
            ' is enough to pass, and the country and checkbox are not checked.
            If Trim(txtStreet.Text) = "" And Trim(txtCity.Text) = "" And Trim(txtState.Text) = "" And Trim(ZipTextBox.Text) = "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(205, ResourceStrings.StringTable.GetString2(120140)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120144), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates first, copies every control into mcAddress and then saves. The text and the
    ''' selected value of the country combo are stored separately.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try

            If Not RequiredFields() Then Return False

            With mcAddress
                .SetFirstName(txtStreet.Text)
                .SetLastName(txtCity.Text)
                .SetMiddleName(txtState.Text)
                .SetEmail(ZipTextBox.Text)
                .SetVersion(cboCountry.SelectedValue)
                .SetKind(cboCountry.Text)
                .SetActiveFlag(chkIsPrimaryAddress.CheckState)

                ' For a primary entry this command runs before SaveDescriptor, so it has already
                ' executed even when the save then returns False.
                If chkIsPrimaryAddress.CheckState = CheckState.Checked Then
                    DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString2(120148) & sTitle & ResourceStrings.StringTable.GetString2(120152))
                End If

                ' SaveDescriptor's result becomes SaveData's result and decides whether the
                ' buttons treat the save as successful.
                Return .SaveDescriptor()
            End With

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120156), ex.Message, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Binds cboCountry to a lookup query held in resources. Since ClearControls calls it, the list
    ''' is rebound after every Save.
    ''' </summary>
    Private Sub ComboCountry()

        Try
            Dim sSQL As String
            sSQL = ResourceStrings.StringTable.GetString2(120160)

            DatabaseModule.BindLookupControl(sSQL, cboCountry, False, False)
            Exit Sub

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120164), ex.Message, "")
        End Try
    End Sub

    Private Sub AddressEditForm2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs on every close path: Cancel, Save &amp; Close, and the Close in Load after a failed
    ''' read. Each command puts sTitle between two resource fragments. Errors are reported but do
    ''' not cancel the close.
    ''' </summary>
    Private Sub AddressEditForm2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString2(120168) & sTitle & ResourceStrings.StringTable.GetString2(120172))
            DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString2(120176) & sTitle & ResourceStrings.StringTable.GetString2(120180))
            DatabaseModule.ExecuteCommand(ResourceStrings.StringTable.GetString2(120184) & sTitle & ResourceStrings.StringTable.GetString2(120188))

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120192), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' mcAddress gets its parent ID, list ID and code from the fields ShowForEdit set.
    ''' ClearControls runs before the branch, so GetAddressInfo's values overwrite the cleared ones.
    ''' </summary>
    Private Sub AddressEditForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            mcAddress = New RecordManager
            mcAddress.SetParentId(intType)
            mcAddress.SetListId(intAddressTypeID)
            mcAddress.SetCode(sTitle)

            SetLostFocusColor()
            ClearControls()

            ' Zero or less shows the new-entry header. A positive type shows the other header,
            ' hides btnSave and loads the stored record.
            If intType <= 0 Then
                Me.hdrTitle.Text = MessageCatalog.GetMessage(206, ResourceStrings.StringTable.GetString2(120196))
            Else
                Me.hdrTitle.Text = MessageCatalog.GetMessage(207, ResourceStrings.StringTable.GetString2(120200))
                Me.btnSave.Visible = False
                If Not GetAddressInfo() Then
                    ' Execution continues after Close returns, so PopulateGrid below still runs.
                    Me.Close()
                End If
            End If

            mcAddress.PopulateGrid(Me.dgList)

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120204), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves but keeps the form open for another entry. It clears the controls, focuses the street
    ''' box and sets mcAddress's parent ID to 0 before refreshing the grid. The intType field keeps
    ''' its value and is still passed to the sub-dialogs.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            ' Not binds looser than =, so the condition is Not (SaveData() = False) and is True
            ' exactly when SaveData succeeds.
            If Not SaveData() = False Then
                blnRetValue = True
                ClearControls()
                txtStreet.Focus()
                mcAddress.SetParentId(0)
                mcAddress.PopulateGrid(dgList)
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120208), ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Re-snapshots the Tags after saving, then closes through btnCancel_Click, which also fires
    ''' FormClosing.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        Try
            If Not SaveData() = False Then
                blnRetValue = True
                SetModificationDate()
                btnCancel_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120212), ex.Message, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()


        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120216), ex.Message, "")
        End Try

    End Sub

    Private Sub btnPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhone.Click
        Try
            ' The fourth argument is 0 from this Phone button and 1 from the fax button. The grid
            ' refreshes only when the dialog returns True.
            If My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 0, sTitle) Then
                With mcAddress
                    .PopulateGrid(dgList)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120220), ex.Message, "")
        End Try
    End Sub

    Private Sub btnAddFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFax.Click
        Try
            If My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 1, sTitle) Then
                With mcAddress
                    .PopulateGrid(dgList)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120228), ex.Message, "")
        End Try
    End Sub

    Private Sub btnAddEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddEmail.Click
        Try
            If My.Forms.EmailEditDialog.ShowEditDialog(intType, intEmailID, sTitle) Then
                With mcAddress
                    .PopulateGrid(dgList)
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120224), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Picks the first positive ID in the order phone, fax, email. If the clicked cell shows
    ''' message 208 it opens that entry's editor; if it shows message 209 it calls the matching
    ''' Submit method. For example, phone 0, fax 12 and email 5 opens the fax dialog with kind 1.
    ''' </summary>
    Private Sub dgList_CellContentClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            ' Row index -1 is the header row, which has no IDs to read.
            If e.RowIndex = -1 Then Exit Sub

            'Retrieve the ID's of the row selected
            intPhoneID = CInt(dgList.SelectedRows(0).Cells(0).Value)
            intFaxID = CInt(dgList.SelectedRows(0).Cells(1).Value)
            intEmailID = CInt(dgList.SelectedRows(0).Cells(2).Value)


            If dgList.CurrentCell.Value = MessageCatalog.GetMessage(208, ResourceStrings.StringTable.GetString2(120232)) Then
                If intPhoneID > 0 Then
                    My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 0, sTitle)
                ElseIf intFaxID > 0 Then
                    My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 1, sTitle)
                ElseIf intEmailID > 0 Then
                    My.Forms.EmailEditDialog.ShowEditDialog(intType, intEmailID, sTitle)
                End If
            End If

            If dgList.CurrentCell.Value = MessageCatalog.GetMessage(209, ResourceStrings.StringTable.GetString2(120236)) Then
                If intPhoneID > 0 Then
                    mcAddress.SubmitReport(intPhoneID, sTitle)
                ElseIf intFaxID > 0 Then
                    mcAddress.SubmitRecordStatus(intFaxID, sTitle)
                ElseIf intEmailID > 0 Then
                    mcAddress.SubmitDescriptor(intEmailID, sTitle)
                End If
            End If
            ' Resetting here means later button clicks pass -1 rather than this row's IDs, and the
            ' grid is then reloaded.
            intEmailID = -1
            intPhoneID = -1
            intFaxID = -1

            With mcAddress
                .PopulateGrid(dgList)
            End With
        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120240), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same priority as CellContentClick but has no header check, does not reset the IDs
    ''' and does not refresh the grid. The Phone, Fax and Email buttons then pass these IDs. With no
    ''' selected row, SelectedRows(0) throws and the error is reported.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        Try

            intPhoneID = CInt(dgList.SelectedRows(0).Cells(0).Value)
            intFaxID = CInt(dgList.SelectedRows(0).Cells(1).Value)
            intEmailID = CInt(dgList.SelectedRows(0).Cells(2).Value)

            If intPhoneID > 0 Then
                My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 0, sTitle)
            ElseIf intFaxID > 0 Then
                My.Forms.PhoneNumberForm.ShowPhoneDialog(intType, intFaxID, intPhoneID, 1, sTitle)
            ElseIf intEmailID > 0 Then
                My.Forms.EmailEditDialog.ShowEditDialog(intType, intEmailID, sTitle)
            End If
        Catch ex As Exception
            AppState.HandleError(strModuleName & ResourceStrings.StringTable.GetString2(120244), ex.Message, "")
        End Try
    End Sub

End Class
