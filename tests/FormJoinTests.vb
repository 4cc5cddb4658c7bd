Imports Reports

''' <summary>
''' 008's jobs whose form the code names under another name: each starts from the handler of the
''' button or link the user presses and reaches its form. No database is reachable here, so a timer
''' answers the error paths' message boxes and notes every other form that comes up.
''' </summary>
Public Class FormJoinTests

    ' Presses a button of form: the handler that its Click runs.
    Private Shared Sub Press(form As Form, handler As String, button As Object)
        form.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {button, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub RoomMoveFromTheBookingOpensTheUnitChangeForm()
        Dim booking As New ReservationForm
        booking.SetInt4(2)
        Dim found = NewDayTests.FormsOpenedBy(Sub() Press(booking, "ChangeRoom", booking.btnChangeUnit))
        Assert.Contains("UnitChangeForm", found)
    End Sub

    ' A link or button of a form, its handler, and the form it opens.
    <Theory>
    <InlineData("ReservationForm", "lnkHKFreq", "lnkHKFreq_LinkClicked", "HouseKeepingTaskDialog")>
    <InlineData("ReservationForm", "btnAddShared", "btnAddShared_Click", "GuestDetailsForm3")>
    <InlineData("GuestListForm2", "btnAdd", "btnAdd_Click", "GuestDetailsForm3")>
    <InlineData("AddressEditForm2", "btnAddEmail", "btnAddEmail_Click", "EmailEditDialog")>
    <InlineData("OtherChargesForm", "lblUnpostedcall", "lblUnpostedcall_LinkClicked", "PostingDialog")>
    <InlineData("PaymentEntryForm3", "btnSearch", "SavePayment2", "StayHistorySearchForm")>
    <InlineData("ContactSearchForm", "tsPreviewContactInfo", "tsPreviewContactInfo_Click", "ReportViewerForm2")>
    <InlineData("BusinessSourceListForm", "btnBusinessSourcePrintList", "daccount_Click", "GridReportForm3")>
    <InlineData("ReservationForm", "btnUnitProperties", "btnUnitProperties_Click", "UnitDetailsForm")>
    <InlineData("GuestCheckInForm", "btnUnitProperties", "OnCheckInDateChanged", "UnitDetailsForm")>
    <InlineData("ReservationForm", "btnVehicleAdd", "btnVehicleAdd_Click", "VehicleDetailsForm")>
    <InlineData("GuestDetailsForm3", "btnVehicleAdd", "OnDeleteClick", "VehicleDetailsForm")>
    <InlineData("GroupAssignForm", "btnAdd", "btnAdd_Click", "TextInputForm")>
    <InlineData("GuestReportForm2", "btnFind", "btnFind_Click", "GuestListForm")>
    Public Sub TheButtonOpensItsForm(formName As String, button As String, handler As String, opened As String)
        Dim form As Form = CType(Activator.CreateInstance(GetType(ReservationForm).Assembly.GetType("Reports." & formName)), Form)
        Dim control As Object = form.GetType().GetProperty(button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form)
        Dim found = NewDayTests.FormsOpenedBy(Sub() Press(form, handler, control))
        Assert.Contains(opened, found)
    End Sub

    ' A guest's fields as the forms keep them, every key empty.
    Private Shared Function NoFields() As Dictionary(Of Integer, String)
        Dim fields As New Dictionary(Of Integer, String)
        For key As Integer = 0 To 217
            fields(key) = ""
        Next
        Return fields
    End Function

    <Fact>
    Public Sub TheGuestFormsSharedGuestSearchOpensTheStayPicker()
        Dim guest As New GuestDetailsForm3
        guest.FieldValues = NoFields()
        guest.txtFullName.Text = "John Smith"
        Dim found = NewDayTests.FormsOpenedBy(Sub() Press(guest, "SearchAndSaveGuest", guest.btnGuestSearchShared))
        Assert.Contains("StaySelectionForm", found)
    End Sub

    <Fact>
    Public Sub TheGroupFoliosGroupSearchOpensTheGroupPicker()
        Dim folio As New GuestFolioForm2
        folio.ContactData = NoFields()
        folio.txtGroupName.Text = "Smith party"
        Dim found = NewDayTests.FormsOpenedBy(Sub() Press(folio, "HandleSaveGroupClick", folio.btnGuestSearch))
        Assert.Contains("StayHistoryDialog", found)
    End Sub

    <Fact>
    Public Sub TheGroupGuestFormsGroupSearchOpensTheGroupPicker()
        Dim guest As New GuestDetailsForm2
        guest.GetType().GetField("_choicesByIndex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(guest, NoFields())
        guest.txtGroupName.Text = "Smith party"
        Dim found = NewDayTests.FormsOpenedBy(Sub() Press(guest, "LoadGuestRecord", guest.btnGuestSearch))
        Assert.Contains("StayHistoryDialog", found)
    End Sub

    ' The group picker's Select button (and Enter, its AcceptButton) takes the selected block.
    <Fact>
    Public Sub TheGroupPickersSelectButtonTakesTheSelectedBlock()
        Dim picker As New StayHistoryDialog
        picker.dgList.Columns.Add("group", "group")
        picker.dgList.Columns.Add("block", "block")
        picker.dgList.Rows.Add("Smith party", "7")
        picker.dgList.Rows(0).Selected = True
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(picker.btnSelect, {EventArgs.Empty})
        Assert.Equal(7, CInt(GetType(StayHistoryDialog).GetField("_intSelectedBlockID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(picker)))
    End Sub

End Class
