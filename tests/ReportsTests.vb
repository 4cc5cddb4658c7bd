Imports Reports

' 008 (front desk): the guest field rules the reservation, check-in and guest forms share through
' GuestFormModule. They need no database.
Public Class ReportsGuestFieldTests

    ' The forms fill keys 0 to 217 with "" before loading a guest.
    Private Shared Function NewGuest() As Dictionary(Of Integer, String)
        Dim fields As New Dictionary(Of Integer, String)
        For key As Integer = 0 To 217
            fields.Add(key, "")
        Next
        Return fields
    End Function

    <Fact>
    Public Sub PhoneSlotIsBuiltFromItsOwnFiveKeys()
        Dim fields = NewGuest()
        ' Home phone 1 is slot 4: keys 34 (country), 35 (prefix), 36 (city), 37 (local), 38 (extension).
        fields(35) = "+1" : fields(36) = "212" : fields(37) = "555-0100" : fields(38) = "7"
        fields(17) = "999"
        Assert.Equal("+1 (212) 555-0100 x7", GuestFormModule.BuildGuestPhone(fields, 4))
        Assert.Equal("999", GuestFormModule.BuildGuestPhone(fields, 1))
        Assert.Equal("", GuestFormModule.BuildGuestPhone(fields, 10))
    End Sub

    <Fact>
    Public Sub TypedNumberReplacesTheSlotsNumberButTheShownNumberKeepsItsParts()
        Dim fields = NewGuest()
        fields(50) = "+44" : fields(51) = "20" : fields(52) = "7946 0000"
        Using box As New TextBox
            box.Text = "+44 (20) 7946 0000"
            GuestFormModule.ParseGuestEntry(fields, 7, box)
            Assert.Equal("20", fields(51))
            box.Text = "0800 123"
            GuestFormModule.ParseGuestEntry(fields, 7, box)
        End Using
        Assert.Equal("0800 123", fields(52))
        Assert.Equal("", fields(51))
        Assert.Equal("+44 0800 123", GuestFormModule.CurrentPhoneNumber)
    End Sub

    <Fact>
    Public Sub FullNameIsSplitIntoFirstMiddleAndLast()
        Dim fields = NewGuest()
        fields(3) = "Dr."
        GuestFormModule.SplitNameText(fields, "Mary Ann Lee Smith")
        Assert.Equal({"", "Mary", "Ann Lee", "Smith", ""}, {fields(3), fields(4), fields(5), fields(6), fields(7)})
        GuestFormModule.SplitNameText(fields, "Smith")
        Assert.Equal({"", "Smith"}, {fields(4), fields(6)})
    End Sub

    <Fact>
    Public Sub RemarkAndEmailSlotsUseTheirKeys()
        Dim fields = NewGuest()
        Using box As New TextBox
            box.Text = "late arrival"
            GuestFormModule.StoreComment(fields, 3, box)
            box.Text = "a@b.example"
            GuestFormModule.StoreDocumentNumber(fields, 2, box)
            box.Text = "ignored"
            GuestFormModule.StoreComment(fields, 6, box)
        End Using
        Assert.Equal("late arrival", fields(122))
        Assert.Equal("late arrival", GuestFormModule.LoadComment(fields, 3))
        Assert.Equal("a@b.example", fields(72))
        Assert.Equal("", GuestFormModule.LoadComment(fields, 6))
    End Sub

    <Fact>
    Public Sub AddressBoxesGoToTheChosenAddress()
        Dim fields = NewGuest()
        Using street As New TextBox, city As New TextBox, state As New TextBox, zip As New TextBox, country As New TextBox
            street.Text = "1 Main St" : city.Text = "Springfield" : state.Text = "IL" : zip.Text = "62701" : country.Text = "USA"
            GuestFormModule.ShowGuestFields(fields, 2, street, city, state, zip, country)
        End Using
        Assert.Equal({"1 Main St", "Springfield", "IL", "62701", "USA"}, {fields(29), fields(30), fields(31), fields(32), fields(33)})
        Assert.Equal("", fields(9))
        Assert.Equal("1 Main St, Springfield, 62701", GuestFormModule.JoinAddress("1 Main St", " ", "Springfield", "", "62701"))
    End Sub

End Class
