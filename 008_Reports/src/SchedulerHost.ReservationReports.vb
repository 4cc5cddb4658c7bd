' SchedulerHost's reports under the names ReservationForm calls. Each runs the routine that
' CheckOutFolioForm reaches from the same menu entry (kcmFolio, kcmFolio2, kcmFolioRegistrationForm,
' kcmPaymentReport, kcmOtherChargesReport) and from the same DefaultFolio cases.
Partial Public Class SchedulerHost

    ''' <summary>
    ''' Passes every argument on unchanged and in order. A caller that omits the optional ones sends
    ''' isReactive False and jobCountId 1, the defaults shared by the first six methods here.
    ''' </summary>
    Public Sub Folio(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        ' InvokeExternalSecondary also serves PreviewFolio and SelfCheckin, so a change to it
        ' alters all three entries.
        InvokeExternalSecondary(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
    End Sub

    ''' <summary>
    ''' Forwards exactly as Folio does, with the same arguments and defaults, so the called routine
    ''' receives nothing that tells the two apart.
    ''' </summary>
    Public Sub PreviewFolio(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        InvokeExternalSecondary(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
    End Sub

    Public Sub SelfCheckin(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        InvokeExternalSecondary(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
    End Sub

    ''' <summary>
    ''' The only method here that goes through InvokeExternalPrimary. Its arguments are the same as
    ''' SelfCheckin's.
    ''' </summary>
    Public Sub FullCheckin(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        InvokeExternalPrimary(eventId, programEventId, areaEventEventId, isInitial, isReactive, jobCountId)
    End Sub

    ''' <summary>
    ''' Adds a date range, three Double amounts and three Boolean flags after the event IDs. Several
    ''' of these share a type, so two swapped arguments still compile but reach the routine in the
    ''' wrong slot.
    ''' </summary>
    Public Sub CalculatedCheckoutDate(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal firstAmount As Double, ByVal secondAmount As Double, ByVal thirdAmount As Double, ByVal firstOption As Boolean, ByVal secondOption As Boolean, ByVal thirdOption As Boolean, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        InvokeExternalWithDates(eventId, programEventId, areaEventEventId, startDate, endDate, firstAmount, secondAmount, thirdAmount, firstOption, secondOption, thirdOption, isInitial, isReactive, jobCountId)
    End Sub

    ''' <summary>
    ''' Same signature and same target as CalculatedCheckoutDate; the two differ only in name.
    ''' </summary>
    Public Sub CheckTimeDateVariance(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal firstAmount As Double, ByVal secondAmount As Double, ByVal thirdAmount As Double, ByVal firstOption As Boolean, ByVal secondOption As Boolean, ByVal thirdOption As Boolean, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False, Optional ByVal jobCountId As Integer = 1)
        InvokeExternalWithDates(eventId, programEventId, areaEventEventId, startDate, endDate, firstAmount, secondAmount, thirdAmount, firstOption, secondOption, thirdOption, isInitial, isReactive, jobCountId)
    End Sub

    ''' <summary>
    ''' The text filter comes before isInitial. This method and PrintReports take no jobCountId, so
    ''' RunExternalWithText is called without one.
    ''' </summary>
    Public Sub MicroProduct(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False)
        RunExternalWithText(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

    ''' <summary>
    ''' Shares RunExternalWithText with MicroProduct and passes the arguments in the same order.
    ''' </summary>
    Public Sub PrintReports(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, ByVal isInitial As Boolean, Optional ByVal isReactive As Boolean = False)
        RunExternalWithText(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

    ''' <summary>
    ''' From here on isInitial is optional too and defaults to False, whereas the methods above
    ''' require callers to pass it.
    ''' </summary>
    Public Sub OtherCharges(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        ForwardRequest(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

    ''' <summary>
    ''' Forwards to ForwardRequest exactly as OtherCharges does.
    ''' </summary>
    Public Sub PrintCurrentPageDeposit(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        ForwardRequest(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

    ''' <summary>
    ''' ExecuteExternalRequest receives the same six arguments that ForwardRequest gets from the two
    ''' methods above.
    ''' </summary>
    Public Sub OtherChargesSpecificID(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        ExecuteExternalRequest(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

    ''' <summary>
    ''' Same call as OtherChargesSpecificID, including the False defaults for both flags.
    ''' </summary>
    Public Sub PrintCurrentPageOtherCharges(ByVal eventId As Integer, ByVal programEventId As Integer, ByVal areaEventEventId As Integer, ByVal filterText As String, Optional ByVal isInitial As Boolean = False, Optional ByVal isReactive As Boolean = False)
        ExecuteExternalRequest(eventId, programEventId, areaEventEventId, filterText, isInitial, isReactive)
    End Sub

End Class
