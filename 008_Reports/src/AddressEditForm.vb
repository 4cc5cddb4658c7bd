' Edits up to three addresses, business, home and other, in one modal dialog that reuses a single
' set of fields for whichever address is selected. The caller supplies the dictionary with
' SetFieldValues, calls ShowAddress with the starting index (1 to 3), then reads the dictionary
' back with GetFieldValues. Keys 0–4, 5–9 and 10–14 hold street, city, state, zip and country for
' indexes 1, 2 and 3. Switching addresses with the toolbar saves the visible fields under the old
' index before loading the new one. ShowAddress returns True after OK and False after Cancel.
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations

Public Class AddressEditForm
    Private sCurrentProject As String = Resources2.StringTable.GetString2(106284) 'This project's address for error logging purposes

    ''' <summary>
    ''' Returns the same dictionary object the form edits, not a copy, so the caller sees every
    ''' SaveData write.
    ''' </summary>
    Public Function GetFieldValues() As Dictionary(Of Integer, String)
        Return _dct
    End Function
    ''' <summary>
    ''' Replaces the reference rather than copying, so the form then edits the caller's own
    ''' dictionary. LoadData reads keys directly, so the block for each index shown must already
    ''' exist or the lookup fails into HandleError.
    ''' </summary>
    Public Sub SetFieldValues(ByVal value As Dictionary(Of Integer, String))
        _dct = value
    End Sub
    Private _dct As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Text of the checked toolbar button plus a fixed suffix; ShowAddress hands it back to the
    ''' caller.
    ''' </summary>
    Private strAddressType As String
    ''' <summary>
    ''' Set True only by OK, and this is what ShowAddress returns.
    ''' </summary>
    Private varCancel As Boolean = False
    ''' <summary>
    ''' Index of the address currently in the fields: 1 business, 2 home, 3 other. Any other value
    ''' makes SaveData and LoadData do nothing.
    ''' </summary>
    Private intPreviousAddress As Integer
    ''' <summary>
    ''' Blocks on ShowDialog, then writes the last selected index and type text back through the
    ''' ByRef arguments. If an exception is caught, the function returns the default False.
    ''' </summary>
    Public Function ShowAddress(ByRef AddressType As String, ByRef SelectedAddressType As Integer) As Boolean
        Try
            strAddressType = AddressType
            intPreviousAddress = SelectedAddressType
            Me.ShowDialog()
            SelectedAddressType = intPreviousAddress
            AddressType = strAddressType
            Return varCancel
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106504), ex.Message, "")
        End Try
    End Function

    'Sets the GotFocus event to highlight the contents of the textbox
    Private Sub RegisterAddressTextBoxFocusHandlers()
        Try
            AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtZip.GotFocus, AddressOf SalesHelpers.SelectAllText
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106508), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Makes the toolbar act like a radio group by unchecking every ToolStripButton in tsMain and
    ''' then checking the sender. sender is used late-bound for Text, so any control passed in must
    ''' expose Text.
    ''' </summary>
    Private Sub CheckButtonClicked(ByVal sender As Object)
        strAddressType = sender.Text & Resources2.StringTable.GetString2(106516)
        Dim tsBtn As ToolStripButton = CType(sender, ToolStripButton)
        For Each tsb As Object In tsMain.Items
            If TypeOf tsb Is ToolStripButton Then
                tsb.Checked = False
            End If
        Next
        tsBtn.Checked = True
    End Sub
    ''' <summary>
    ''' Writes the visible fields into the five-key block of the given index. If street, city, state
    ''' and zip are blank or whitespace only, the country is cleared too, so an empty address never
    ''' keeps a lone default country.
    ''' </summary>
    Private Sub SaveData(ByVal intPrevAddressType As Integer)
        Try
            Select Case intPrevAddressType
                Case 1
                    _dct(0) = txtStreet.Text
                    _dct(1) = txtCity.Text
                    _dct(2) = txtState.Text
                    _dct(3) = txtZip.Text
                    _dct(4) = cboCountry.Text
                    If Trim(_dct(0)) = "" And Trim(_dct(1)) = "" And Trim(_dct(2)) = "" And Trim(_dct(3)) = "" Then _dct(4) = ""
                Case 2
                    _dct(5) = txtStreet.Text
                    _dct(6) = txtCity.Text
                    _dct(7) = txtState.Text
                    _dct(8) = txtZip.Text
                    ' When LoadData has hidden the country box for home, _dct(9) keeps its loaded
                    ' value instead of taking the combo text.
                    If Not AppState.IsCrsLicensed Or cboCountry.Visible Then _dct(9) = cboCountry.Text 'The logic this if statement just puts the value in if the address type does not have to show the country in the address
                    If Trim(_dct(5)) = "" And Trim(_dct(6)) = "" And Trim(_dct(7)) = "" And Trim(_dct(8)) = "" Then _dct(9) = ""
                Case 3
                    _dct(10) = txtStreet.Text
                    _dct(11) = txtCity.Text
                    _dct(12) = txtState.Text
                    _dct(13) = txtZip.Text
                    _dct(14) = cboCountry.Text
                    If Trim(_dct(10)) = "" And Trim(_dct(11)) = "" And Trim(_dct(12)) = "" And Trim(_dct(13)) = "" Then _dct(14) = ""
            End Select
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106524), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the shared fields from the block of the given index.
    ''' </summary>
    Private Sub LoadData(ByVal intNewAddressType As Integer, Optional ByVal intCurAddressType As Integer = 0)
        Try
            Select Case intNewAddressType
                Case 1
                    ' In a single-line If, everything after Else, including the statement after
                    ' the colon, runs only when the stored country is blank, and then the combo
                    ' falls back to AppState.LastCode.
                    If _dct(4) <> "" Then cboCountry.Text = _dct(4) Else cboCountry.Text = AppState.LastCode : If _dct(2) = "" Then _dct(2) = _dct(4)
                    txtStreet.Text = _dct(0)
                    txtCity.Text = _dct(1)
                    txtState.Text = _dct(2)
                    txtZip.Text = _dct(3)
                Case 2
                    If _dct(9) <> "" Then cboCountry.Text = _dct(9) Else cboCountry.Text = AppState.LastCode : If _dct(7) = "" Then _dct(7) = _dct(9)
                    ' FindStringExact returns -1 when the stored country is not an exact item in
                    ' the list. In that case, with IsCrsLicensed set, the country box and label
                    ' are hidden for the home address and SaveData leaves _dct(9) untouched.
                    If AppState.IsCrsLicensed And cboCountry.FindStringExact(_dct(9)) < 0 Then
                        cboCountry.Visible = False
                        lblCountry.Visible = False
                    Else
                        cboCountry.Visible = True
                        lblCountry.Visible = True
                    End If
                    txtStreet.Text = _dct(5)
                    txtCity.Text = _dct(6)
                    txtState.Text = _dct(7)
                    txtZip.Text = _dct(8)
                Case 3
                    If _dct(14) <> "" Then cboCountry.Text = _dct(14) Else cboCountry.Text = AppState.LastCode : If _dct(12) = "" Then _dct(12) = _dct(14)
                    txtStreet.Text = _dct(10)
                    txtCity.Text = _dct(11)
                    txtState.Text = _dct(12)
                    txtZip.Text = _dct(13)
            End Select
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106528), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Hides all three address buttons and their separators, then shows only those whose lookup row
    ''' falls in the address-details group with the matching setting. The lookup table is loaded
    ''' first if it has no rows.
    ''' </summary>
    Private Sub AddButtonAuthorization()
        Try
            If SalesHelpers.LookupTable.Rows.Count = 0 Then SalesHelpers.LoadLookupTable()
            ToolStripSeparator1.Visible = False
            ToolStripSeparator2.Visible = False
            ToolStripSeparator3.Visible = False
            tsBtnBusinessAdd.Visible = False
            tsBtnHomeAdd.Visible = False
            tsBtnOtherAdd.Visible = False
            For i As Integer = 0 To SalesHelpers.LookupTable.Rows.Count - 1
                Select Case SalesHelpers.LookupTable.Rows(i)(Resources2.StringTable.GetString2(106532))
                    Case gEnumGuestDetailGroup.AddressDetails
                        Select Case SalesHelpers.LookupTable.Rows(i)(Resources2.StringTable.GetString2(106536))
                            Case gEnumGuestSettings.BusinessAddress
                                tsBtnBusinessAdd.Visible = True
                                ToolStripSeparator1.Visible = True
                            Case gEnumGuestSettings.HomeAddress
                                tsBtnHomeAdd.Visible = True
                                ToolStripSeparator2.Visible = True
                            Case gEnumGuestSettings.OtherAddress
                                tsBtnOtherAdd.Visible = True
                                ToolStripSeparator3.Visible = True
                        End Select
                End Select
            Next
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & "AddButtonAuthorization", ex.Message, "")
        End Try
    End Sub
#Region " Form_ Events "
    Private Sub AddressEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Order matters here: the country list is bound before LoadData so that setting the combo text
    ''' and FindStringExact see its items. SaveData right after LoadData writes the fallback country
    ''' back, or clears it for an empty address.
    ''' </summary>
    Private Sub AddressEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMsg As String
        Dim i As Integer
        Try
            ' Set dialog icon to main application icon
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            'resolve DPI issue
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            Call RegisterAddressTextBoxFocusHandlers()
            ' Checks the toolbar button for the starting index; an index outside 1 to 3 leaves
            ' every button unchecked.
            Select Case intPreviousAddress
                Case 1
                    CheckButtonClicked(tsBtnBusinessAdd)
                Case 2
                    CheckButtonClicked(tsBtnHomeAdd)
                Case 3
                    CheckButtonClicked(tsBtnOtherAdd)
            End Select
            ' Zip lookup needs the database file, so without it the button's enabled state is set
            ' to follow its container.
            If Not AppState.IsDatabaseFileFound Then btnGetZipData.Enabled = ButtonEnabled.Container
            ' Street, city and state share the upper-case setting; zip keeps its own casing.
            txtStreet.CharacterCasing = IIf(AppState.ForceUpperCase, CharacterCasing.Upper, CharacterCasing.Normal)
            txtCity.CharacterCasing = txtStreet.CharacterCasing
            txtState.CharacterCasing = txtStreet.CharacterCasing

            strMsg = Resources2.StringTable.GetString2(106544)
            DatabaseModule.BindLookupControl(strMsg, cboCountry, False, False)
            ' i is never assigned, so the optional second argument is always 0 here.
            LoadData(intPreviousAddress, i)
            SaveData(intPreviousAddress)
            Call AddButtonAuthorization()
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106548), ex.Message, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel skips SaveData, but blocks saved earlier by switching addresses or by Load
            ' are already in the caller's dictionary and stay there.
            varCancel = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106552), ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Saves the address still on screen; the other addresses were saved when the user
            ' switched away from them.
            SaveData(intPreviousAddress)
            varCancel = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106556), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Check Buttons Click Events"
    Private Sub tsBtnBusinessAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnBusinessAdd.Click
        ' Must run before intPreviousAddress changes, or the visible business fields would be
        ' stored under the new index.
        SaveData(intPreviousAddress)
        CheckButtonClicked(sender)
        intPreviousAddress = 1
        LoadData(intPreviousAddress)
        hgMain.ValuesPrimary.Heading = sender.Text
    End Sub
    Private Sub tsBtnHomeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnHomeAdd.Click
        ' Saves under the old index before switching to home (2); LoadData may then hide the
        ' country box.
        SaveData(intPreviousAddress)
        CheckButtonClicked(sender)
        intPreviousAddress = 2
        LoadData(intPreviousAddress)
        hgMain.ValuesPrimary.Heading = sender.Text
    End Sub
    Private Sub tsBtnOtherAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnOtherAdd.Click
        ' Same save, check, switch and load order as the other two buttons, for index 3.
        SaveData(intPreviousAddress)
        CheckButtonClicked(sender)
        intPreviousAddress = 3
        LoadData(intPreviousAddress)
        hgMain.ValuesPrimary.Heading = sender.Text
    End Sub
#End Region

    Private Sub btnGetZipData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetZipData.Click
        ' Does no lookup when the zip is empty or equals the fixed resource string.
        If txtZip.Text = "" Or txtZip.Text = Resources2.StringTable.GetString2(106572) Then Exit Sub

        Dim City As String = ""
        Dim Country As String
        Dim State As String = ""
        Country = ""

        Try
            ' City and state are cleared first, so a lookup that returns nothing leaves them blank
            ' rather than stale.
            txtCity.Text = ""
            txtState.Text = ""

            SalesHelpers.GetDatabaseInfo(txtZip.Text, City, State, Country)

            'Loads data into textboxes
            txtCity.Text = City
            txtState.Text = State
            ' The country is applied only when it differs from AppSettings.HomeCountry, so a
            ' home-country result keeps the combo's current text.
            If Country <> AppSettings.HomeCountry Then cboCountry.Text = Country
        Catch ex As Exception
            AppState.HandleError(sCurrentProject & Resources2.StringTable.GetString2(106576), ex.Message, "")
        End Try
    End Sub

End Class
