' Missing pieces of AvailabilityUpdater that GuestFolioForm2 calls when it loads and saves a
' booking's stay dates, in the plainest form the callers imply.

Partial Public Class AvailabilityUpdater
    ''' <summary>
    ''' The plan type that DefaultPlanType offers for planTypeId on the reference date; plan 1, the
    ''' folio's default plan, when it offers none.
    ''' </summary>
    Public Function GetDefaultPlanTypeID(ByVal planTypeId As Integer) As Integer
        Dim params As New Dictionary(Of String, String)
        params.Add("@PlanTypeID", CStr(planTypeId))
        params.Add("@Date", DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
        Dim found As String = DatabaseModule.ExecuteScalarString("SELECT TOP 1 lngPlanTypeID FROM DefaultPlanType WHERE lngPlanTypeID = @PlanTypeID AND @Date BETWEEN dtDateStart AND dtDateEnd", params)
        If found = "" Then Return 1
        Return CInt(Val(found))
    End Function

    ''' <summary>The accounting date of the desk and the client's local date.</summary>
    Public Sub GetDatesForRegistration(ByVal bookingId As Integer, ByRef accountingDate As DateTime, ByRef localDate As DateTime)
        accountingDate = AppState.ReferenceDate
        localDate = DateTime.Now.Date
    End Sub

    ''' <summary>Logs a change of the booking's check-in date against the booking.</summary>
    Public Sub AddDateChangeLog(ByVal oldInDate As Date, ByVal oldOutDate As Date, ByVal newInDate As Date, ByVal newOutDate As Date, ByVal bookingId As Integer)
        AppState.LogStatusChange(bookingId, DateFormatting.FormatDate(CStr(oldInDate), False, True, True) & " - " & DateFormatting.FormatDate(CStr(oldOutDate), False, True, True) & " > " &
            DateFormatting.FormatDate(CStr(newInDate), False, True, True) & " - " & DateFormatting.FormatDate(CStr(newOutDate), False, True, True))
    End Sub

    ''' <summary>True when no stay of the booking is still open (status 4 stays no longer hold a unit).</summary>
    Public Function IsBookingClosed(ByVal bookingId As Integer) As Boolean
        Dim params As New Dictionary(Of String, String)
        params.Add("@AssociateId", CStr(bookingId))
        Return Val(DatabaseModule.ExecuteScalarString("SELECT COUNT(*) FROM vGuestStayInformation WHERE AssociateId = @AssociateId AND ReservationStatusId <> 4", params)) = 0
    End Function

    ''' <summary>
    ''' The default stay that covers the reference date (or today): its days, its in date as text,
    ''' no extra criteria, and a step of its days. False when no default stay covers the date.
    ''' </summary>
    Public Function GetDefaultDates(ByRef days As Integer, ByRef inDate As String, ByRef criteria As String, ByRef dayStep As Integer, ByVal onReferenceDate As Boolean) As Boolean
        Dim params As New Dictionary(Of String, String)
        Dim table As DataTable = Nothing
        params.Add("@Date", DateFormatting.FormatDate(CStr(If(onReferenceDate, AppState.ReferenceDate, DateTime.Now.Date)), False, True, True))
        DatabaseModule.FillDataTable(table, "SELECT TOP 1 dtDateStart, nDefaultDays FROM DefaultPlanType WHERE @Date BETWEEN dtDateStart AND dtDateEnd", params, "")
        If table Is Nothing OrElse table.Rows.Count = 0 Then Return False
        days = CInt(Val(table.Rows(0)("nDefaultDays").ToString()))
        inDate = DateFormatting.FormatDate(CStr(table.Rows(0)("dtDateStart")), False, True, True)
        criteria = ""
        dayStep = If(days > 0, days, 1)
        Return True
    End Function

    ''' <summary>Deletes the booking's stay dates other than its default stay, before new ones are made.</summary>
    Public Sub DeleteOtherEocDates(ByVal bookingId As Integer)
        Dim params As New Dictionary(Of String, String)
        params.Add("@AssociateId", CStr(bookingId))
        DatabaseModule.ExecuteNonQueryWithParameters("DELETE FROM OtherEocDate WHERE AssociateId = @AssociateId", params)
    End Sub
End Class
