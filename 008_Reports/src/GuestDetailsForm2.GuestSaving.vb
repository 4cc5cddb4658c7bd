' Handles the guest form's postal lookups, guest picture saving, input checks and the database
' write. The ZIP code's Validated event and the lookup button both call
' SalesHelpers.GetDatabaseInfo to fill city, state and country. The Validated handler does this
' only when the current city or state text matches AppState values. SaveGuestRecord copies stored
' field values into the address controls, sets _hasPicture when a picture file exists, and sends a
' parameter dictionary to DatabaseModule; SaveGuestPicture writes the picture box image only while
' _hasPicture is set. Each method reports exceptions through AppState.HandleError with
' _errorPrefix instead of rethrowing.
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestDetailsForm2
    Inherits KryptonForm

#Region " Declarations "

#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Runs after the ZIP code passes validation. Fields are replaced only if the city equals
    ''' AppState.DeviceModel or the state equals AppState.DeviceSerial, ignoring case through UCase;
    ''' otherwise the user's entries stay.
    ''' </summary>
    Private Sub OnCityStateLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.Validated
        Dim sPostOffice As String = ""
        Dim sState As String = ""
        Dim sCountry As String = "" : sCountry = ""

        Try
            ' Without the database file the lookup is skipped entirely.
            If Not AppState.IsDatabaseFileFound Then Exit Sub

            If (UCase(txtCity.Text) = UCase(AppState.DeviceModel)) Or (UCase(txtState.Text) = UCase(AppState.DeviceSerial)) Then
                Call SalesHelpers.GetDatabaseInfo(txtZipCode.Text, sPostOffice, sState, sCountry)
                ' Both state and post office must come back nonempty; a partial result leaves all
                ' three boxes untouched.
                If Not (sState = "") And Not (sPostOffice = "") Then
                    txtCity.Text = sPostOffice
                    txtState.Text = sState
                    ' A country equal to AppSettings.DefaultCountry leaves txtCountry as it is, so
                    ' only other countries overwrite it.
                    If Not (sCountry = AppSettings.DefaultCountry) Then txtCountry.Text = sCountry
                    txtCity.StateCommon.Content.Color1 = Color.Black
                    txtState.StateCommon.Content.Color1 = Color.Black
                    txtCountry.StateCommon.Content.Color1 = Color.Black
                End If
            End If
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(157440), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lookup driven by the button; it exits when the ZIP box is empty or holds one specific
    ''' string-table value.
    ''' </summary>
    Private Sub OnZipCodeLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetZipData.Click
        If txtZipCode.Text = "" Or txtZipCode.Text = Resources2.StringTable.GetString2(157444) Then Exit Sub

        Dim sPostOffice As String = ""
        Dim sState As String = ""
        Dim sCountry As String = "" : sCountry = ""

        Try
            ' City and state are cleared first, so if the lookup throws they stay blank; unlike
            ' the Validated handler, empty results are written as they come back.
            txtCity.Text = ""
            txtState.Text = ""

            Call SalesHelpers.GetDatabaseInfo(txtZipCode.Text, sPostOffice, sState, sCountry)
            txtCity.Text = sPostOffice
            txtState.Text = sState
            If Not (sCountry = AppSettings.DefaultCountry) Then txtCountry.Text = sCountry
            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(157448), ex.Message, "")
        End Try
    End Sub
#End Region

#Region " Subs and Functions "
    Private Sub SaveGuestPicture()

        Dim IMG As Image = Nothing

        IMG = picGuestPicture.Image

        ' Exits before the Try, so no folder is created when the picture box is empty.
        If IMG Is Nothing Then Exit Sub

        Dim fn As String = ""
        Dim siteimagepath As String = ""

        Try
            ' Nothing is written unless _hasPicture was set. The file is named after _guestId
            ' inside a folder under AppState.AppDataFolder, and the folder is created on first
            ' use.
            If _hasPicture Then
                siteimagepath = AppState.AppDataFolder & Resources2.StringTable.GetString2(157452)
                fn = siteimagepath & _guestId & Resources2.StringTable.GetString2(157456)

                If Not Directory.Exists(siteimagepath) Then
                    Directory.CreateDirectory(siteimagepath)
                End If

                ' Deleting first means a previous picture for the same _guestId is replaced.
                If File.Exists(fn) Then
                    File.Delete(fn)
                End If

                If Not (IMG Is Nothing) Then
                    IMG.Save(fn)
                End If
            End If
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(157460), ex.Message, "")
        Finally
            ' Only the local reference is cleared; the picture box keeps its image.
            IMG = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first failed check after warning and focusing that control; True only when both
    ''' checks pass, and an exception also yields False.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Try

            ' Trim makes a whitespace-only group name count as blank. Either dialog button leads
            ' to False.
            If Trim(txtGroupName.Text) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetText(492, Resources2.StringTable.GetString2(157464)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                txtGroupName.Focus()
                Return False
            End If

            ' Only the date part is compared, so an out date on the same day as
            ' AppState.LastBackupDate passes and one a day later fails.
            If dtpOutDate.Value.Date > AppState.LastBackupDate Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(157468), AppState.AppTitle, MessageBoxIcon.Warning)
                dtpOutDate.Focus()
                Return False
            End If

            ValidateInput = True
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(157472), ex.Message, "")
            ValidateInput = False
        End Try
    End Function


    ''' <summary>
    ''' Loads stored values into the form's controls, then writes one record through DatabaseModule
    ''' using the string-table key sKey and a name-to-value dictionary; returns True on success,
    ''' False if any step throws.
    ''' </summary>
    Private Function SaveGuestRecord() As Boolean
        Dim objDict As Dictionary(Of String, String)
        Dim sKey As String = ""
        Try
            objDict = New Dictionary(Of String, String)

            txtFullName.Text = _businessPhone1Value & Resources2.StringTable.GetString2(157476) & _businessFaxValue & Resources2.StringTable.GetString2(157480) & _businessPhone2Value

            If IsDate(_checkInDateText) Then
                ' Text that IsDate accepts is stored as a Date in slot 79; anything else stores an
                ' empty string.
                _choicesByIndex(79) = CDate(_checkInDateText)
            Else
                _choicesByIndex(79) = ""
            End If

            ' CInt throws on a non-numeric _countryValue, which skips the write and returns False.
            _choicesByIndex(78) = CInt(_countryValue)
            txtStreet.Text = _streetValue
            txtCity.Text = _cityValue
            txtState.Text = _cityValue2
            txtZipCode.Text = _groupNameValue
            txtCountry.Text = _countryValue2

            ' An empty stored country falls back to AppSettings.DefaultCountry before the hints
            ' are coloured.
            If txtCountry.Text = "" Then txtCountry.Text = AppSettings.DefaultCountry

            Call ColorAddressHints()

            ' Focus passes through txtStreet and ends on txtFullName.
            txtStreet.Focus()
            txtFullName.Focus()

            ' A picture file found at this path sets _hasPicture, which later lets
            ' SaveGuestPicture write the image.
            If File.Exists(AppState.LastMessage & _lastValue & Resources2.StringTable.GetString2(157484)) Then
                picGuestPicture.ImageLocation = AppState.LastMessage & _lastValue & Resources2.StringTable.GetString2(157488)
                _hasPicture = True
            End If

            sKey = Resources2.StringTable.GetString2(157492)

            With objDict
                .Clear()
                ' Dictionary.Add throws on a repeated key, so each looked-up name must differ; a
                ' repeat would end in the catch and return False.
                .Add(Resources2.StringTable.GetString2(157496), CStr(-1))
                .Add(Resources2.StringTable.GetString2(157500), CStr(_guestId))
                ' IIf yields 2 when _emailValue equals the looked-up text and 3 otherwise, sent as
                ' "2" or "3".
                .Add(Resources2.StringTable.GetString2(157504), CStr(IIf(_emailValue = Resources2.StringTable.GetString2(157508), 2, 3)))
                .Add(Resources2.StringTable.GetString2(157512), _groupName)
                .Add(Resources2.StringTable.GetString2(157516), _phoneNumberValue)
                .Add(Resources2.StringTable.GetString2(157520), "")
                ' Example: a birth date in 2005 is sent formatted, while one in 2000 or 1999, or
                ' text that is not a date, sends an empty string; each branch fetches its own key.
                If IsDate(_dateOfBirthText) Then
                    If CDate(_dateOfBirthText).Year > 2000 Then
                        .Add(Resources2.StringTable.GetString2(157524), DateFormatting.FormatDate(CDate(_dateOfBirthText), False, True, True))
                    Else
                        .Add(Resources2.StringTable.GetString2(157528), "")
                    End If
                Else
                    .Add(Resources2.StringTable.GetString2(157532), "")
                End If
                .Add(Resources2.StringTable.GetString2(157536), "")
                .Add(Resources2.StringTable.GetString2(157540), _cityValue)
                .Add(Resources2.StringTable.GetString2(157544), _countryValue2)
                .Add(Resources2.StringTable.GetString2(157548), "")
                .Add(Resources2.StringTable.GetString2(157552), "")
                .Add(Resources2.StringTable.GetString2(157556), Resources2.StringTable.GetString2(157560))
                .Add(Resources2.StringTable.GetString2(157564), _lastValue)
                .Add(Resources2.StringTable.GetString2(157568), _homeFaxValue)
            End With

            ' Runs once all values are gathered; True is set only if this call returns without
            ' error.
            DatabaseModule.ExecuteNonQueryWithParameters(sKey, objDict)
            SaveGuestRecord = True
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(157572), ex.Message, "")
            SaveGuestRecord = False
        Finally
            objDict = Nothing
        End Try
    End Function
#End Region

End Class
