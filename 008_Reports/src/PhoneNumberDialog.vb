' Modal dialog for editing up to nine phone or fax numbers, each kept as five entries (country
' value, country-code text, city code, local number, extension) in one flat integer-keyed
' dictionary. A caller passes the dictionary in with SetBusinessNoInfo, opens the dialog with
' SelectPhoneNumber and reads the result back with GetBusinessNoInfo. On load, the toolbar button
' for the starting slot is marked, country codes are read from the database, the country combo is
' bound, and the slot's values are copied into the controls. Only the buttons whose settings
' appear in the lookup table stay visible. Switching buttons saves the current slot into the
' dictionary before loading the next one, and each edit rebuilds a one-line preview in the header.
Imports ELTETIX.Libraries

Public Class PhoneNumberDialog

#Region "Declare Variables"
    ''' <summary>
    ''' Prefix for every error message raised in this form; each handler appends its own resource
    ''' string to it.
    ''' </summary>
    Private mstrCurrentModuleName As String = Resources2.StringTable.GetString2(117224)
    ''' <summary>
    ''' Flat store for all nine slots: slot n owns keys 5*(n-1) to 5*(n-1)+4, so slot 7 uses keys 30
    ''' to 34.
    ''' </summary>
    Private mdicBusinessNoInfo As New Dictionary(Of Integer, String)
    Private mstrNotesInfo As String
    ''' <summary>
    ''' Set to True only by the OK button. It stays False on Cancel or when the window is closed
    ''' another way.
    ''' </summary>
    Private mbOK As Boolean = False
    ''' <summary>
    ''' Resource prefix followed by the phone location code of the selected country. It is filled by
    ''' cboCountry_SelectedIndexChanged and saved into the second key of each slot.
    ''' </summary>
    Private mstrCountry As String
    Private mbFormLoaded As Boolean
    ''' <summary>
    ''' Active slot, 1 to 9, matching the Select Case branches in Load, FormValueSave and
    ''' FormValueSetting. Any other value leaves no button checked and makes save and load do
    ''' nothing.
    ''' </summary>
    Private mintGuestSettingSelected As Integer

    ''' <summary>
    ''' Maps a country ID to its phone location code. It is filled by LoadICountryCode before the
    ''' combo is bound, because the country handler looks values up here.
    ''' </summary>
    Private mdicPhoneLocationCode As New Dictionary(Of Integer, Integer)
#End Region

#Region "Business No Info"
    ''' <summary>
    ''' Returns the stored dictionary reference itself, so the caller sees every change
    ''' FormValueSave has made.
    ''' </summary>
    Public Function GetBusinessNoInfo() As Dictionary(Of Integer, String)
        Return mdicBusinessNoInfo
    End Function

    ''' <summary>
    ''' Stores the caller's reference rather than a copy, so saves made by the dialog write directly
    ''' into the caller's dictionary.
    ''' </summary>
    Public Sub SetBusinessNoInfo(ByVal pdicBusinessNoInfo As Dictionary(Of Integer, String))
        mdicBusinessNoInfo = pdicBusinessNoInfo
    End Sub

    ''' <summary>
    ''' Both arguments pass in and out. The starting slot and notes go in, and the last active slot
    ''' and the notes built by FormDesignSetting come back. The Boolean result is True only after
    ''' OK.
    ''' </summary>
    Public Function SelectPhoneNumber(ByRef pstrNotesInfo As String, ByRef pintGuestSettingSelected As Integer) As Boolean
        Dim bResult As Boolean
        Try
            mstrNotesInfo = pstrNotesInfo
            mintGuestSettingSelected = pintGuestSettingSelected
            ' Blocks until the dialog closes; all loading, editing and saving happen inside this
            ' call.
            Me.ShowDialog()
            pintGuestSettingSelected = mintGuestSettingSelected
            pstrNotesInfo = mstrNotesInfo
            ' If ShowDialog throws, this line is skipped and the function returns False, the
            ' Boolean default.
            bResult = mbOK
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117512), ex.Message, "")
        End Try
        Return bResult
    End Function
#End Region

#Region "Form Events"
    Private Sub PhoneNumberDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub PhoneNumberDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Cleared at the start of Load and set again only after every initialisation step has
            ' run.
            mbFormLoaded = False

            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            ' On screens above 96 DPI, the header padding is tightened.
            If Common.GetDPI(Me) > 96 Then hgMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)

            ' Handlers are attached before any control values are set, so the text and combo
            ' changes made in MasterInit already rebuild the preview.
            AddEventHandlers()

            ' Marks the toolbar button and sets the heading and notes for the starting slot.
            ' Values outside 1 to 9 match no case.
            Select Case mintGuestSettingSelected
                Case 1
                    FormDesignSetting(tsBtnBusinessPhoneNo1)

                Case 2
                    FormDesignSetting(tsBtnBusinessPhoneNo2)

                Case 3
                    FormDesignSetting(tsBtnBusinessFaxNo)

                Case 4
                    FormDesignSetting(tsBtnHomePhoneNo1)

                Case 5
                    FormDesignSetting(tsBtnHomePhoneNo2)

                Case 6
                    FormDesignSetting(tsBtnHomeFaxNo)

                Case 7
                    FormDesignSetting(tsBtnMobileNo)

                Case 8
                    FormDesignSetting(tsBtnOtherPhoneNo)

                Case 9
                    FormDesignSetting(tsBtnOtherFaxNo)

            End Select

            ' The order matters here. MasterInit fills the controls, the direct call below then
            ' builds the first preview from them, and FormSettingInit decides which buttons stay
            ' visible.
            MasterInit()
            cbo_SelectedValueChanged(sender, e)
            FormSettingInit()

            mbFormLoaded = True
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117568), ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel leaves the dictionary holding whatever earlier slot switches and MasterInit
            ' already saved.
            mbOK = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117572), ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' The active slot is written into the dictionary before closing, so edits made since
            ' the last button switch are kept.
            FormValueSave(mintGuestSettingSelected)

            mbOK = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117576), ex.Message, "")
        End Try
    End Sub

    Private Sub cboCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCountry.SelectedIndexChanged
        Try
            ' Ignored while the application is loading or when the combo has no selection, so
            ' mstrCountry keeps its previous value in those cases.
            If AppState.IsLoading Or cboCountry.SelectedIndex = -1 Then
                Exit Sub
            End If

            ' SelectedValue is used as a country ID key. An ID missing from mdicPhoneLocationCode
            ' throws, and the error handler below reports it.
            mstrCountry = Resources2.StringTable.GetString2(117580) & CStr(mdicPhoneLocationCode.Item(CInt(cboCountry.SelectedValue)))
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117584), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the header preview from the country code, city code, local number and extension. It
    ''' is attached to the combo and to all three text boxes, and Load also calls it directly once.
    ''' </summary>
    Private Sub cbo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim strLocalCode As String
            Dim strCityCode As String

            ' The extension prefix is added only when an extension exists, so an empty extension
            ' adds nothing after the last fixed separator.
            If txtExtension.Text = "" Then
                strLocalCode = ""
            Else
                strLocalCode = Resources2.StringTable.GetString2(117516)
            End If

            ' The city code is wrapped in its two resource strings only when it is non-empty. The
            ' separators in the concatenation below are always included.
            If txtCityCode.Text = "" Then
                strCityCode = ""
            Else
                strCityCode = Resources2.StringTable.GetString2(117520) & txtCityCode.Text & Resources2.StringTable.GetString2(117524)
            End If

            strLocalCode = strLocalCode & txtExtension.Text
            hgMain.ValuesSecondary.Description = mstrCountry & Resources2.StringTable.GetString2(117528) & strCityCode & Resources2.StringTable.GetString2(117532) & txtLocalCode.Text & Resources2.StringTable.GetString2(117536) & strLocalCode

        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117540), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Public so other code can apply the shared input colour to all four editable controls.
    ''' </summary>
    Public Sub ApplyInputBackColor()
        txtCityCode.BackColor = AppState.InputBackColor
        txtExtension.BackColor = AppState.InputBackColor
        txtLocalCode.BackColor = AppState.InputBackColor
        cboCountry.BackColor = AppState.InputBackColor
    End Sub

    Private Sub AddEventHandlers()
        Try
            ' Selects all text when one of the three number boxes gains focus.
            AddHandler txtCityCode.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtExtension.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtLocalCode.GotFocus, AddressOf SalesHelpers.SelectAllText

            ' The Handles clause on cboCountry_SelectedIndexChanged subscribes before this
            ' AddHandler, so mstrCountry is refreshed before the preview reads it.
            AddHandler cboCountry.SelectedIndexChanged, AddressOf cbo_SelectedValueChanged
            AddHandler txtLocalCode.TextChanged, AddressOf cbo_SelectedValueChanged
            AddHandler txtExtension.TextChanged, AddressOf cbo_SelectedValueChanged
            AddHandler txtCityCode.TextChanged, AddressOf cbo_SelectedValueChanged
        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117544), ex.Message, "")
        End Try
    End Sub

    Private Sub MasterInit()
        Try
            ' Length limits for city code, local number and extension.
            txtCityCode.MaxLength = 10
            txtLocalCode.MaxLength = 20
            txtExtension.MaxLength = 10

            ' Country codes must be loaded before binding, because binding and FormValueSetting
            ' can change the combo selection, which looks codes up in mdicPhoneLocationCode.
            LoadICountryCode()

            Dim strDropdownOptions As String = Resources2.StringTable.GetString2(117548)
            DatabaseModule.BindLookupControl(strDropdownOptions, cboCountry, False, False)

            ' Loads the active slot into the controls and then saves it straight back. This makes
            ' the slot's five keys match the controls, including any fallback country, even if the
            ' user changes nothing.
            FormValueSetting(mintGuestSettingSelected)
            FormValueSave(mintGuestSettingSelected)

        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117552), ex.Message, "")
        End Try
    End Sub

    Private Sub FormSettingInit()
        Try
            ' The shared lookup table is loaded only when it has no rows.
            If SalesHelpers.LookupTable.Rows.Count = 0 Then
                SalesHelpers.LoadLookupTable()
            End If

            ' Every button and separator is hidden first, then only those matched by a lookup row
            ' are shown again. A setting missing from the table therefore keeps its button hidden.
            ToolStripSeparator1.Visible = False
            ToolStripSeparator2.Visible = False
            ToolStripSeparator3.Visible = False
            ToolStripSeparator4.Visible = False
            ToolStripSeparator5.Visible = False
            ToolStripSeparator7.Visible = False
            ToolStripSeparator9.Visible = False
            ToolStripSeparator10.Visible = False

            tsBtnBusinessPhoneNo1.Visible = False
            tsBtnBusinessPhoneNo2.Visible = False
            tsBtnBusinessFaxNo.Visible = False
            tsBtnHomePhoneNo1.Visible = False
            tsBtnHomePhoneNo2.Visible = False
            tsBtnHomeFaxNo.Visible = False
            tsBtnMobileNo.Visible = False
            tsBtnOtherPhoneNo.Visible = False
            tsBtnOtherFaxNo.Visible = False

            ' Only rows whose group column equals PhoneDetails count. The setting column then
            ' chooses which button to show.
            For intCtr = 0 To SalesHelpers.LookupTable.Rows.Count - 1

                Select Case SalesHelpers.LookupTable.Rows(intCtr)(Resources2.StringTable.GetString2(117556))
                    Case Enumerations.gEnumGuestDetailGroup.PhoneDetails
                        Select Case SalesHelpers.LookupTable.Rows(intCtr)(Resources2.StringTable.GetString2(117560))
                            Case Enumerations.gEnumGuestSettings.Business
                                tsBtnBusinessPhoneNo1.Visible = True
                                ToolStripSeparator1.Visible = True
                            Case Enumerations.gEnumGuestSettings.Business2
                                tsBtnBusinessPhoneNo2.Visible = True
                                ToolStripSeparator2.Visible = True
                            Case Enumerations.gEnumGuestSettings.BusinessFax
                                tsBtnBusinessFaxNo.Visible = True
                                ToolStripSeparator3.Visible = True
                            Case Enumerations.gEnumGuestSettings.Home
                                tsBtnHomePhoneNo1.Visible = True
                                ToolStripSeparator4.Visible = True
                            Case Enumerations.gEnumGuestSettings.Home2
                                ' Home2 shows only its button; no separator is changed for it.
                                tsBtnHomePhoneNo2.Visible = True
                            Case Enumerations.gEnumGuestSettings.HomeFax
                                tsBtnHomeFaxNo.Visible = True
                                ToolStripSeparator5.Visible = True
                            Case Enumerations.gEnumGuestSettings.Mobile
                                tsBtnMobileNo.Visible = True
                                ToolStripSeparator7.Visible = True
                            Case Enumerations.gEnumGuestSettings.Other
                                tsBtnOtherPhoneNo.Visible = True
                                ToolStripSeparator9.Visible = True
                            Case Enumerations.gEnumGuestSettings.OtherFax
                                tsBtnOtherFaxNo.Visible = True
                                ToolStripSeparator10.Visible = True
                        End Select
                End Select
            Next

        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117564), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Button Click Event"
    ''' <summary>
    ''' Every slot button follows the same order: save the old slot while mintGuestSettingSelected
    ''' still names it, mark the clicked button, switch the index, then load the new slot. Switching
    ''' before saving would write the edits into the new slot.
    ''' </summary>
    Private Sub tsBtnBusinessPhoneNo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnBusinessPhoneNo1.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 1
        FormValueSetting(mintGuestSettingSelected)

    End Sub

    Private Sub tsBtnBusinessPhoneNo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnBusinessPhoneNo2.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 2
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnBusinessFaxNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnBusinessFaxNo.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 3
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnHomePhoneNo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnHomePhoneNo1.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 4
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnHomePhoneNo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnHomePhoneNo2.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 5
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnHomeFaxNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnHomeFaxNo.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 6
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnMobileNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnMobileNo.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 7
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnOtherPhoneNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnOtherPhoneNo.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 8
        FormValueSetting(mintGuestSettingSelected)
    End Sub

    Private Sub tsBtnOtherFaxNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnOtherFaxNo.Click
        FormValueSave(mintGuestSettingSelected)
        FormDesignSetting(sender)
        mintGuestSettingSelected = 9
        FormValueSetting(mintGuestSettingSelected)
    End Sub
#End Region

#Region "General Function"
    ''' <summary>
    ''' Given the clicked ToolStripButton, sets the notes to its tooltip plus a resource suffix,
    ''' copies its text into the header heading and makes it the only checked button in tsMain. A
    ''' sender that is not a ToolStripButton makes the DirectCast throw.
    ''' </summary>
    Private Sub FormDesignSetting(ByVal e As Object)
        Dim btnGuestSetting As ToolStripButton = DirectCast(e, ToolStripButton)
        mstrNotesInfo = e.ToolTipText & Resources2.StringTable.GetString2(117592)
        hgMain.ValuesPrimary.Heading = e.Text

        ' Non-button toolbar items, such as separators, are skipped.
        For Each tsb In tsMain.Items
            If TypeOf tsb Is ToolStripButton Then tsb.Checked = False
        Next

        btnGuestSetting.Checked = True

    End Sub

    ''' <summary>
    ''' Copies the four controls and mstrCountry into slot pintFieldNo's five keys. The Item setter
    ''' adds keys that are missing, so saving never fails on a new dictionary. Slot 3, for example,
    ''' writes keys 10 to 14.
    ''' </summary>
    Private Sub FormValueSave(ByVal pintFieldNo As Integer)
        Select Case pintFieldNo
            Case 1
                mdicBusinessNoInfo.Item(0) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(1) = mstrCountry
                mdicBusinessNoInfo.Item(2) = txtCityCode.Text
                mdicBusinessNoInfo.Item(3) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(4) = txtExtension.Text
            Case 2
                mdicBusinessNoInfo.Item(5) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(6) = mstrCountry
                mdicBusinessNoInfo.Item(7) = txtCityCode.Text
                mdicBusinessNoInfo.Item(8) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(9) = txtExtension.Text
            Case 3
                mdicBusinessNoInfo.Item(10) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(11) = mstrCountry
                mdicBusinessNoInfo.Item(12) = txtCityCode.Text
                mdicBusinessNoInfo.Item(13) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(14) = txtExtension.Text
            Case 4
                mdicBusinessNoInfo.Item(15) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(16) = mstrCountry
                mdicBusinessNoInfo.Item(17) = txtCityCode.Text
                mdicBusinessNoInfo.Item(18) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(19) = txtExtension.Text
            Case 5
                mdicBusinessNoInfo.Item(20) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(21) = mstrCountry
                mdicBusinessNoInfo.Item(22) = txtCityCode.Text
                mdicBusinessNoInfo.Item(23) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(24) = txtExtension.Text
            Case 6
                mdicBusinessNoInfo.Item(25) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(26) = mstrCountry
                mdicBusinessNoInfo.Item(27) = txtCityCode.Text
                mdicBusinessNoInfo.Item(28) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(29) = txtExtension.Text
            Case 7
                mdicBusinessNoInfo.Item(30) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(31) = mstrCountry
                mdicBusinessNoInfo.Item(32) = txtCityCode.Text
                mdicBusinessNoInfo.Item(33) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(34) = txtExtension.Text
            Case 8
                mdicBusinessNoInfo.Item(35) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(36) = mstrCountry
                mdicBusinessNoInfo.Item(37) = txtCityCode.Text
                mdicBusinessNoInfo.Item(38) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(39) = txtExtension.Text
            Case 9
                mdicBusinessNoInfo.Item(40) = cboCountry.SelectedValue
                mdicBusinessNoInfo.Item(41) = mstrCountry
                mdicBusinessNoInfo.Item(42) = txtCityCode.Text
                mdicBusinessNoInfo.Item(43) = txtLocalCode.Text
                mdicBusinessNoInfo.Item(44) = txtExtension.Text
        End Select

    End Sub

    ''' <summary>
    ''' Copies slot pintFieldNo's values into the controls. Item reads throw when a key is missing,
    ''' so the dictionary must already hold keys for that slot. The second key of each slot is not
    ''' read here; mstrCountry is rebuilt from the combo instead.
    ''' </summary>
    Private Sub FormValueSetting(ByVal pintFieldNo As Integer)
        Select Case pintFieldNo

            Case 1

                ' A saved country value greater than zero selects that country. Otherwise the
                ' combo text falls back to AppState.LastCode, and the selection is cleared first
                ' when the text already equals it.
                If Val(mdicBusinessNoInfo.Item(0)) > 0 Then
                    cboCountry.SelectedValue = Val((mdicBusinessNoInfo.Item(0)))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                ' Each text assignment fires TextChanged, so the preview is rebuilt as the slot
                ' loads.
                txtCityCode.Text = mdicBusinessNoInfo.Item(2)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(3)
                txtExtension.Text = mdicBusinessNoInfo.Item(4)

            Case 2

                If Val(mdicBusinessNoInfo.Item(5)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(5))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(7)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(8)
                txtExtension.Text = mdicBusinessNoInfo.Item(9)

            Case 3

                If Val(mdicBusinessNoInfo.Item(10)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(10))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(12)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(13)
                txtExtension.Text = mdicBusinessNoInfo.Item(14)

            Case 4

                If Val(mdicBusinessNoInfo.Item(15)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(15))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(17)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(18)
                txtExtension.Text = mdicBusinessNoInfo.Item(19)

            Case 5

                If Val(mdicBusinessNoInfo.Item(20)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(20))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(22)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(23)
                txtExtension.Text = mdicBusinessNoInfo.Item(24)

            Case 6

                If Val(mdicBusinessNoInfo.Item(25)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(25))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(27)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(28)
                txtExtension.Text = mdicBusinessNoInfo.Item(29)

            Case 7

                If Val(mdicBusinessNoInfo.Item(30)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(30))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(32)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(33)
                txtExtension.Text = mdicBusinessNoInfo.Item(34)

            Case 8

                If Val(mdicBusinessNoInfo.Item(35)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(35))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(37)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(38)
                txtExtension.Text = mdicBusinessNoInfo.Item(39)

            Case 9

                If Val(mdicBusinessNoInfo.Item(40)) > 0 Then
                    cboCountry.SelectedValue = Val(mdicBusinessNoInfo.Item(40))
                Else
                    If cboCountry.Text = AppState.LastCode Then
                        cboCountry.SelectedIndex = -1
                    End If
                    cboCountry.Text = AppState.LastCode
                End If
                txtCityCode.Text = mdicBusinessNoInfo.Item(42)
                txtLocalCode.Text = mdicBusinessNoInfo.Item(43)
                txtExtension.Text = mdicBusinessNoInfo.Item(44)

        End Select

    End Sub

    ''' <summary>
    ''' Fills mdicPhoneLocationCode from a SQL query on the shared AppState.DbConnection. The
    ''' dictionary is cleared first, so each call replaces the previous contents.
    ''' </summary>
    Private Sub LoadICountryCode()
        Dim strSQLCommand As String = ""
        Dim sqlCommand As SqlClient.SqlCommand = Nothing
        Dim sqlReader As SqlClient.SqlDataReader = Nothing
        Dim intPhoneLocationCode As Integer
        Dim intCountryID As Integer

        Try
            strSQLCommand = Resources2.StringTable.GetString2(117604)
            mdicPhoneLocationCode.Clear()

            sqlCommand = New SqlClient.SqlCommand
            With sqlCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = strSQLCommand
                .Connection = AppState.DbConnection
                sqlReader = .ExecuteReader
                While sqlReader.Read
                    ' A row is added only when the dictionary does not yet hold the checked
                    ' column's value as a key; otherwise the row is skipped.
                    If Not mdicPhoneLocationCode.ContainsKey(sqlReader.Item(Resources2.StringTable.GetString2(117608))) Then
                        intCountryID = sqlReader.Item(Resources2.StringTable.GetString2(117612))
                        intPhoneLocationCode = sqlReader.Item(Resources2.StringTable.GetString2(117616))
                        mdicPhoneLocationCode.Add(intCountryID, intPhoneLocationCode)
                    End If
                End While
                sqlReader.Close()
            End With

        Catch ex As Exception
            AppState.HandleError(mstrCurrentModuleName & Resources2.StringTable.GetString2(117620), ex.Message, "")
        Finally
            ' The reader is closed here when an exception left it open, and both objects are
            ' released. The shared connection itself is left open.
            If Not IsNothing(sqlReader) Then
                If sqlReader.IsClosed = False Then
                    sqlReader.Close()
                End If
                sqlReader = Nothing
            End If

            If Not IsNothing(sqlCommand) Then
                sqlCommand.Parameters.Clear()
                sqlCommand = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "Key Press Event"
    ''' <summary>
    ''' Whatever IsKeyAllowedInTextBox returns becomes Handled, and True suppresses the typed
    ''' character. The three number boxes use the same arguments.
    ''' </summary>
    Private Sub txtCityCode_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCityCode.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtCityCode, True, False, False)
    End Sub

    Private Sub txtLocalCode_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLocalCode.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtLocalCode, True, False, False)
    End Sub

    Private Sub txtExtension_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExtension.KeyPress
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtExtension, True, False, False)
    End Sub
#End Region

End Class
