''' <summary>
''' Moves a guest's name, phone numbers, addresses, e-mails, remarks and company between the
''' guest forms' text boxes, their editors and the guest field dictionary. Keys of that dictionary:
''' name 3 to 7 (title, first, middle, last, suffix); addresses 9-13 business, 29-33 home and
''' 54-58 other (street, city, state, zip, country); nine phones of five keys each (country value,
''' country prefix, city code, local number, extension) from 14, 19, 24 (business 1, 2, fax),
''' 34, 39, 44 (home 1, 2, fax), 49 (mobile), 59 and 64 (other phone, fax); e-mails 71 to 73;
''' company 84; remarks 81 (group), 121 (check in), 122 (in house), 123 (check out), 124 (payment).
''' </summary>
Public Module GuestFormModule

    Private ReadOnly PhoneKeys() As Integer = {14, 19, 24, 34, 39, 44, 49, 59, 64}
    Private ReadOnly AddressKeys() As Integer = {9, 29, 54}
    Private ReadOnly RemarkKeys() As Integer = {81, 121, 122, 123, 124}
    Private _currentPhone As String = ""
    Private _businessEmail As String = ""

    ''' <summary>
    ''' The number of the phone slot handled last.
    ''' </summary>
    Public ReadOnly Property CurrentPhoneNumber As String
        Get
            Return _currentPhone
        End Get
    End Property

    Public ReadOnly Property GetPhoneNumberTextBox As String
        Get
            Return _currentPhone
        End Get
    End Property

    ''' <summary>
    ''' The business e-mail loaded last.
    ''' </summary>
    Public ReadOnly Property BusinessEmail As String
        Get
            Return _businessEmail
        End Get
    End Property

#Region "Name"
    ''' <summary>
    ''' Splits a full name into first, middle and last name: one word is the last name, two are
    ''' first and last, and any words between the first and the last are the middle name. Title
    ''' and suffix are cleared.
    ''' </summary>
    Public Sub SplitNameText(ByVal fields As Dictionary(Of Integer, String), ByVal nameText As String)
        Dim words() As String = Split(Trim(nameText))
        fields(3) = "" : fields(4) = "" : fields(5) = "" : fields(6) = "" : fields(7) = ""
        If words.Length = 1 Then
            fields(6) = words(0)
        Else
            fields(4) = words(0)
            fields(6) = words(words.Length - 1)
            fields(5) = Join(words.Skip(1).Take(words.Length - 2).ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Stores the name in the box into the name keys, unless it is the name they already hold.
    ''' </summary>
    Public Sub SplitNameField(ByVal fields As Dictionary(Of Integer, String), ByVal txtFullName As Control)
        If Trim(txtFullName.Text) <> FullName(fields) Then SplitNameText(fields, txtFullName.Text)
    End Sub

    ''' <summary>
    ''' Opens the name editor on the guest's fields and shows the edited name in the box.
    ''' </summary>
    Public Sub TransferGuestFields(ByVal fields As Dictionary(Of Integer, String), ByVal txtFullName As Control, ByVal caption As String)
        SplitNameField(fields, txtFullName)
        Dim editor As New GuestDetailsDialog
        editor.SetGuestData(fields)
        If editor.ShowEditor(caption) Then txtFullName.Text = FullName(fields)
        editor.Dispose()
    End Sub

    Private Function FullName(ByVal fields As Dictionary(Of Integer, String)) As String
        Return Trim(Replace(Trim(fields(3) & " " & fields(4) & " " & fields(5) & " " & fields(6) & " " & fields(7)), "  ", " "))
    End Function
#End Region

#Region "Phone"
    ''' <summary>
    ''' The number of phone slot 1 to 9 as country prefix, (city code), local number and extension.
    ''' </summary>
    Public Function BuildGuestPhone(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer) As String
        If slot < 1 Or slot > 9 Then Return ""
        Dim k As Integer = PhoneKeys(slot - 1)
        Dim phone As String = fields(k + 1)
        If fields(k + 2) <> "" Then phone &= " (" & fields(k + 2) & ")"
        phone &= " " & fields(k + 3)
        If fields(k + 4) <> "" Then phone &= " x" & fields(k + 4)
        Return Trim(phone)
    End Function

    ''' <summary>
    ''' Stores a number typed in the box as the slot's local number, unless it is the number the
    ''' slot already shows.
    ''' </summary>
    Public Sub ParseGuestEntry(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer, ByVal txtPhoneNumber As Control)
        If slot < 1 Or slot > 9 Then Return
        Dim k As Integer = PhoneKeys(slot - 1)
        If Trim(txtPhoneNumber.Text) <> BuildGuestPhone(fields, slot) Then
            fields(k + 2) = ""
            fields(k + 3) = Trim(txtPhoneNumber.Text)
            fields(k + 4) = ""
        End If
        _currentPhone = BuildGuestPhone(fields, slot)
    End Sub

    ''' <summary>
    ''' Opens the phone editor on all nine numbers, starting at the given slot, and shows the
    ''' slot's number in the box.
    ''' </summary>
    Public Sub SaveGuestDetails(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer, ByVal caption As String, ByVal txtPhoneNumber As Control)
        ParseGuestEntry(fields, slot, txtPhoneNumber)
        Dim numbers As New Dictionary(Of Integer, String)
        For i As Integer = 0 To 8
            For p As Integer = 0 To 4
                numbers(i * 5 + p) = fields(PhoneKeys(i) + p)
            Next
        Next
        Dim editor As New PhoneNumberDialog
        editor.SetBusinessNoInfo(numbers)
        If editor.SelectPhoneNumber(caption, slot) Then
            For i As Integer = 0 To 8
                For p As Integer = 0 To 4
                    fields(PhoneKeys(i) + p) = numbers(i * 5 + p)
                Next
            Next
        End If
        editor.Dispose()
        _currentPhone = BuildGuestPhone(fields, slot)
        txtPhoneNumber.Text = _currentPhone
    End Sub

    ''' <summary>
    ''' True for the characters the phone text puts between its parts; they are not typed.
    ''' </summary>
    Public Function IsDelimiterChar(ByVal keyChar As Char, ByVal txtPhoneNumber As Control) As Boolean
        Return keyChar = "("c Or keyChar = ")"c
    End Function
#End Region

#Region "Address"
    ''' <summary>
    ''' Stores the address boxes into address 1 (business), 2 (home) or 3 (other).
    ''' </summary>
    Public Sub ShowGuestFields(ByVal fields As Dictionary(Of Integer, String), ByVal addressType As Integer, ByVal txtStreet As Control, ByVal txtCity As Control, ByVal txtState As Control, ByVal txtZipCode As Control, ByVal txtCountry As Control)
        If addressType < 1 Or addressType > 3 Then Return
        Dim k As Integer = AddressKeys(addressType - 1)
        fields(k) = txtStreet.Text
        fields(k + 1) = txtCity.Text
        fields(k + 2) = txtState.Text
        fields(k + 3) = txtZipCode.Text
        fields(k + 4) = txtCountry.Text
    End Sub

    ''' <summary>
    ''' Opens the address editor on the three addresses, starting at the given one.
    ''' </summary>
    Public Sub SaveGuestContact(ByVal fields As Dictionary(Of Integer, String), ByVal addressType As Integer, ByVal btnAddress As Control)
        Dim addresses As New Dictionary(Of Integer, String)
        For i As Integer = 0 To 2
            For p As Integer = 0 To 4
                addresses(i * 5 + p) = fields(AddressKeys(i) + p)
            Next
        Next
        Dim caption As String = btnAddress.Text
        Dim editor As New AddressEditForm
        editor.SetFieldValues(addresses)
        If editor.ShowAddress(caption, addressType) Then
            For i As Integer = 0 To 2
                For p As Integer = 0 To 4
                    fields(AddressKeys(i) + p) = addresses(i * 5 + p)
                Next
            Next
            btnAddress.Text = caption
        End If
        editor.Dispose()
    End Sub

    ''' <summary>
    ''' The non-empty parts of an address, separated by commas.
    ''' </summary>
    Public Function JoinAddress(ByVal ParamArray parts() As String) As String
        Return Join(parts.Where(Function(p) Trim(p) <> "").Select(Function(p) Trim(p)).ToArray(), ", ")
    End Function
#End Region

#Region "E-mail, remark and company"
    Public Function LoadDocumentNumber(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer) As String
        If slot < 1 Or slot > 3 Then Return ""
        If slot = 1 Then _businessEmail = fields(71)
        Return fields(70 + slot)
    End Function

    Public Sub StoreDocumentNumber(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer, ByVal txtEmail As Control)
        If slot >= 1 And slot <= 3 Then fields(70 + slot) = txtEmail.Text
    End Sub

    Public Function LoadComment(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer) As String
        If slot < 1 Or slot > 5 Then Return ""
        Return fields(RemarkKeys(slot - 1))
    End Function

    Public Sub StoreComment(ByVal fields As Dictionary(Of Integer, String), ByVal slot As Integer, ByVal txtRemark As Control)
        If slot >= 1 And slot <= 5 Then fields(RemarkKeys(slot - 1)) = txtRemark.Text
    End Sub

    ''' <summary>
    ''' Stores the company name typed in the box.
    ''' </summary>
    Public Sub LoadGuestNotes(ByVal fields As Dictionary(Of Integer, String), ByVal txtCompanyName As Control)
        fields(84) = txtCompanyName.Text
    End Sub

    ''' <summary>
    ''' Puts the stored company name back into the box.
    ''' </summary>
    Public Sub SaveGuestNotes(ByVal fields As Dictionary(Of Integer, String), ByVal txtCompanyName As Control)
        txtCompanyName.Text = fields(84)
    End Sub
#End Region

End Module
