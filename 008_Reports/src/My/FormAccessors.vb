' The code's own My.Forms members beyond the default form instances: the other names of forms that
' licence and upgrade code uses (GetMainForm, MainForm, SetupForm, RegistrationForm), ShowBookingForm,
' and stand-ins for forms that no class of this program has. The main form is TapeChartForm.
' Hosting.MyServices.Forms, the same My.Forms, stays for the licence check AppState.EnforceLicense.
Namespace My

    Partial Friend Module MyProject

        Partial Friend NotInheritable Class MyForms

            ' The main form, TapeChartForm, under the names that the licence check
            ' AppState.EnforceLicense and the upgrade branch of CheckoutService's sign-in use.
            Public Function GetMainForm() As TapeChartForm
                ' Me.TapeChartForm is the My.Forms default instance, so reading it creates a new
                ' TapeChartForm whenever none is held or the held one has been disposed;
                ' GetMainForm can therefore hand back a new form rather than the one last shown.
                Return Me.TapeChartForm
            End Function

            ''' <summary>
            ''' A second name for the same default instance: reads and writes through MainForm and
            ''' TapeChartForm act on one form, with no separate field behind this property.
            ''' </summary>
            Public Property MainForm As TapeChartForm
                Get
                    Return Me.TapeChartForm
                End Get
                Set(ByVal value As TapeChartForm)
                    ' The default-instance setter accepts only Nothing or the form it already
                    ' holds: assigning Nothing disposes the current TapeChartForm, so the next
                    ' read builds a fresh one, and assigning any other instance throws an
                    ' ArgumentException.
                    Me.TapeChartForm = value
                End Set
            End Property

            ' Another name of RestoreOptionsForm, which LoginForm2 shows when the licence check of
            ' its start-up fails.
            Public Property SetupForm As RestoreOptionsForm
                Get
                    ' Reads go through the RestoreOptionsForm default instance, so SetupForm and
                    ' RestoreOptionsForm give the same object, and a disposed form is replaced by
                    ' a new one on the next read.
                    Return Me.RestoreOptionsForm
                End Get
                Set(ByVal value As RestoreOptionsForm)
                    ' Same setter rules as MainForm: Nothing disposes the RestoreOptionsForm held,
                    ' and any other new instance is refused with an exception.
                    Me.RestoreOptionsForm = value
                End Set
            End Property

            ' Forms that no class of this program has (the README lists them): there is no
            ' instance to hand out, and clearing one does nothing.
            Public Property AccessForm As Object
            ''' <summary>
            ''' Each of these auto-implemented properties starts as Nothing and returns only what
            ''' was last assigned to it; nothing here creates, shows or disposes a form.
            ''' </summary>
            Public Property AccomodantList As Object
            Public Property AccountStatementForm As Object
            Public Property AgentEntryForm As Object
            Public Property AlertForm As Object
            Public Property AmendmentAuthorization As Object
            Public Property APPaymentEntry As Object
            Public Property APPaymentReport As Object
            Public Property AreaOfApplicationEntry As Object
            Public Property BookingControlRuleBulkOperationForm As Object
            Public Property BookingExpireReportForm As Object
            Public Property BookingForm As Object
            Public Property BusinessSourceActivityForm As Object
            Public Property BusinessSourceFolioForm As Object
            Public Property BusinessSourceStatementForm As Object
            Public Property CategoryForm As Object
            Public Property cfs As Object
            ''' <summary>
            ''' Takes any value and returns at once; the value is neither stored nor checked, so the
            ''' call changes no state and raises no error.
            ''' </summary>
            Public Sub ClearBusyState(ByVal value As Object)
            End Sub
            Public Property ClosingSummaryForm As Object
            Public Property ConfirmationReportViewer As Object
            Public Property ContactCategoryDialog As Object
            Public Property ContactCategoryEditor As Object
            Public Property CrsInterfaceForm As Object
            Public Property CrsLogForm As Object
            Public Property DailyCollectionReportForm As Object
            Public Property DailyShiftReportForm As Object
            Public Property DailySummaryReportForm As Object
            Public Property DailyUnitStatusForm As Object
            Public Property DayPreferenceForm As Object
            Public Property DBRegister As Object
            Public Property DnrReasonForm As Object
            Public Property DocumentLoaderForm As Object
            Public Property DocumentTypeForm As Object
            Public Property DocumentWizardForm As Object
            Public Property DoNotRentDialog As Object
            Public Property DoNotRentEntryDialog As Object
            Public Property ExternalRequestForm As Object
            Public Property FacilityAddForm As Object
            Public Property fmAdvGuestSearch As Object
            Public Property fmContactCategory As Object
            Public Property fmFrontEnd As Object
            Public Property fmGroupWizard As Object
            Public Property fmIAccountRec As Object
            Public Property fmLostAndFound As Object
            Public Property fmSegmentRep As Object
            Public Property fmSpecialRequestReport As Object
            Public Property fmUnitPlanTypeReport As Object
            Public Property fmWalkInWizard As Object
            Public Property FolioNoticeForm As Object
            Public Property FolioPrintForm As Object
            Public Property FolioReceiptForm As Object
            Public Property FolioReportViewer As Object
            Public Property FolioViewerForm As Object
            Public Property ForwardReportForm As Object
            Public Property FranchiseFolioForm As Object
            Public Property frmAdultChildDetailReport As Object
            Public Property frmBillingOptions As Object
            Public Property frmCheckInReport As Object
            Public Property frmCollectionReport As Object
            Public Property frmDailyBalanceReport As Object
            Public Property frmDailyDepositReport As Object
            Public Property frmExportData As Object
            Public Property frmGuestListReport As Object
            Public Property frmGuestReport As Object
            Public Property frmGuestStaySummary As Object
            Public Property frmMonthlyBalanceReport As Object
            Public Property frmMonthlyCommissionReport As Object
            Public Property frmMonthlyRefunds As Object
            Public Property frmMonthlyTaxExemptClaim As Object
            Public Property frmMonthlyUnitSoldReport As Object
            Public Property frmOtherChargeSummaryReport As Object
            Public Property frmPlanTypeReport As Object
            Public Property frmPlanTypes As Object
            Public Property frmPostingOperation As Object
            Public Property frmProgress As Object
            Public Property frmRangeRate As Object
            Public Property frmReportOfAuthorizations As Object
            Public Property frmReportOfBankReceipts As Object
            Public Property frmReportOfCancellations As Object
            Public Property frmReportOfCashReceipts As Object
            Public Property frmReportOfCharges As Object
            Public Property frmReportOfCreditDeleted As Object
            Public Property frmReportOfPays As Object
            Public Property frmReportScheduleType As Object
            Public Property frmReservation As Object
            Public Property frmUnitHistoryReport As Object
            Public Property frmVoidBookingDetailReport As Object
            Public Property FrontPayments As Object
            Public Property fwind As Object
            Public Property GatewayForm As Object
            ''' <summary>
            ''' Read-only auto-properties with no initializer and no setter: callers can read them
            ''' but cannot assign them.
            ''' </summary>
            Public ReadOnly Property GetAccountForm As Object
            Public ReadOnly Property GetBlockUnitReportForm As Object
            Public ReadOnly Property GetCardTypeForm As Object
            Public ReadOnly Property GetCaseFileIncidentSummaryPortlet As Object
            Public ReadOnly Property GetCaseFileSummaryPortlet As Object
            Public ReadOnly Property GetChangeDeskUserForm As Object
            Public ReadOnly Property GetCreditCardActivityReportForm As Object
            Public ReadOnly Property GetDailyPrint As Object
            Public ReadOnly Property GetDailyRentalReportForm As Object
            Public ReadOnly Property GetEntryForm As Object
            Public ReadOnly Property GetFieldEditor As Object
            Public ReadOnly Property GetGroupInfo As Object
            Public ReadOnly Property GetHostDetailForm As Object
            Public ReadOnly Property GetHouseKeepingUnitAssignmentForm As Object
            Public ReadOnly Property GetLeaseForm As Object
            Public ReadOnly Property GetModuleForm As Object
            Public ReadOnly Property GetMohelRabbiForm As Object
            Public ReadOnly Property GetMohelRabbiReportForm As Object
            Public ReadOnly Property GetMonthlyRentalReportForm As Object
            Public ReadOnly Property GetOwnerForm As Object
            Public ReadOnly Property GetPaymentListForm As Object
            Public ReadOnly Property GetPlanningForm As Object
            Public ReadOnly Property GetRatesForm As Object
            Public ReadOnly Property GetRemainingGuestCheckOutReportForm As Object
            Public ReadOnly Property GetRuleSetupForm As Object
            Public ReadOnly Property GetSessionForm As Object
            Public ReadOnly Property GetSettingWindow As Object
            Public ReadOnly Property GetShiftCashiersReportForm As Object
            Public ReadOnly Property GetSourceForm As Object
            Public ReadOnly Property GetTargetForm As Object
            Public ReadOnly Property GetUnitBlockEdit As Object
            Public ReadOnly Property GetUnitChangeReportForm As Object
            Public ReadOnly Property GetUnitsSoldReportForm As Object
            Public ReadOnly Property GetUploadForm As Object
            Public ReadOnly Property GetViewData As Object
            Public ReadOnly Property GetYearlyRentalReportForm As Object
            Public ReadOnly Property GlobalFilters As Object
            Public ReadOnly Property GlobalReports As Object
            ''' <summary>
            ''' From here the Object properties are read-write again and behave like the group
            ''' before the Get properties.
            ''' </summary>
            Public Property GroupCheckInForm As Object
            Public Property GroupEditForm As Object
            Public Property GroupReservationForm As Object
            Public Property GuestCountDetails As Object
            Public Property GuestDetail As Object
            Public Property GuestDetailKeyWise As Object
            Public Property GuestDetailState As Object
            Public Property GuestLookupForm As Object
            Public Property GuestMergeForm As Object
            Public Property GuestMessagesForm As Object
            Public Property GuestProfileForm As Object
            Public Property GuestStayDetails As Object
            Public Property GuestTypeMessageForm As Object
            Public Property GuestVehicleReportForm As Object
            Public Property HotelConfirmation As Object
            Public Property JewishCalendarAdd As Object
            Public Property LedgerSequenceDialog As Object
            Public Property LostFoundList As Object
            Public Property MailEntryForm As Object
            Public Property MessageEntryForm As Object
            Public Property MessageReportForm As Object
            Public Property MiniBarForm As Object
            Public Property MinStayForm As Object
            Public Property MohelAddForm As Object
            Public Property MonthlySalesReportForm As Object
            Public Property MonthlySummaryUndoReport As Object
            Public Property NewGuestForm As Object
            Public Property PaymentGatewayForm As Object
            Public Property PaymentList As Object
            Public Property PenaltyCarForm As Object
            Public Property PrimaryReportForm As Object
            Public Property PrintPreviewForm As Object
            Public Property PrintReportForm As Object
            Public Property RateRuleForm As Object
            Public Property RateRuleListForm As Object
            Public Property ReceiptDialog As Object
            Public Property RefundOnBehalfDialog As Object
            ' The licence notice of AppSettings.LoadSettings.
            Public Property RegistrationForm As Object
                Get
                    ' Object-typed name for RegistrationNoticeForm: reads return that member's
                    ' current value and writes hand value to its setter, so the rules of that
                    ' setter, not those of the plain Object properties around it, decide what an
                    ' assignment does.
                    Return Me.RegistrationNoticeForm
                End Get
                Set(ByVal value As Object)
                    Me.RegistrationNoticeForm = value
                End Set
            End Property
            Public Property RegistrationPrintForm As Object
            Public Property ReportViewer As Object
            Public Property ReservationAuthorizationForm As Object
            Public Property ReservationListForm As Object
            Public Property RevenueReportForm As Object
            Public Property RoomRateChangeReportForm As Object
            Public Property SecondaryReportForm As Object
            ''' <summary>
            ''' This Sub and the other Subs below with empty bodies ignore their argument and return
            ''' at once, so calling them changes no state.
            ''' </summary>
            Public Sub SelectNextControlOnActiveChild(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' SetBlockUnitReportForm stores nothing, so GetBlockUnitReportForm is unaffected by
            ''' it; the same holds for each Set method whose name matches a Get property, and a Set
            ''' followed by the matching Get does not give the value back.
            ''' </summary>
            Public Sub SetBlockUnitReportForm(ByVal value As Object)
            End Sub
            Public Sub SetCardTypeForm(ByVal value As Object)
            End Sub
            Public Sub SetChangeDeskUserForm(ByVal value As Object)
            End Sub
            Public Sub SetCreditCardActivityReportForm(ByVal value As Object)
            End Sub
            Public Sub SetDailyPrint(ByVal value As Object)
            End Sub
            Public Sub SetDailyRentalReportForm(ByVal value As Object)
            End Sub
            Public Sub SetFieldEditor(ByVal value As Object)
            End Sub
            Public Sub SetGroupInfo(ByVal value As Object)
            End Sub
            Public Sub SetHostDetailForm(ByVal value As Object)
            End Sub
            Public Sub SetHouseKeepingUnitAssignmentForm(ByVal value As Object)
            End Sub
            Public Sub SetMohelRabbiForm(ByVal value As Object)
            End Sub
            Public Sub SetMohelRabbiReportForm(ByVal value As Object)
            End Sub
            Public Sub SetMonthlyRentalReportForm(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' SetPreviewForm has no Get counterpart and, like its neighbours, does nothing with
            ''' value.
            ''' </summary>
            Public Sub SetPreviewForm(ByVal value As Object)
            End Sub
            Public Sub SetRemainingGuestCheckOutReportForm(ByVal value As Object)
            End Sub
            Public Sub SetRuleSetupForm(ByVal value As Object)
            End Sub
            Public Sub SetSettingWindow(ByVal value As Object)
            End Sub
            Public Sub SetShiftCashiersReportForm(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' SetStatus discards its argument as well; no status is shown or kept.
            ''' </summary>
            Public Sub SetStatus(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' SettlementForm sits among the Set methods but is an ordinary read-write
            ''' auto-property like the earlier Object properties.
            ''' </summary>
            Public Property SettlementForm As Object
            Public Sub SetUnitBlockEdit(ByVal value As Object)
            End Sub
            Public Sub SetUnitChangeReportForm(ByVal value As Object)
            End Sub
            Public Sub SetUnitsSoldReportForm(ByVal value As Object)
            End Sub
            Public Sub SetViewData(ByVal value As Object)
            End Sub
            Public Sub SetYearlyRentalReportForm(ByVal value As Object)
            End Sub
            ' The booking form that StartBooking has set up, shown modally; value is its owner.
            Public Sub ShowBookingForm(ByVal value As Object)
                ' ReservationForm is read as a default instance, so if StartBooking has not set
                ' one up, a fresh form is created and shown instead. CType accepts only Nothing or
                ' an object implementing IWin32Window, such as a Form; any other object throws
                ' InvalidCastException before the dialog opens. ShowDialog blocks until the form
                ' closes.
                Me.ReservationForm.ShowDialog(CType(value, IWin32Window))
                ' A form closed from ShowDialog is hidden, not disposed; assigning Nothing to the
                ' default instance disposes it, so the next StartBooking starts from a new form
                ' instead of reusing this one.
                Me.ReservationForm = Nothing
            End Sub
            ''' <summary>
            ''' Empty: no entry form is shown and value is ignored.
            ''' </summary>
            Public Sub ShowEntryForm(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' Empty and parameterless: calling it shows nothing and returns at once.
            ''' </summary>
            Public Sub ShowUpgrade()
            End Sub
            Public Property SplitFolio As Object
            Public Property StatusMessageForm As Object
            Public Property StatusSnapshotForm As Object
            ''' <summary>
            ''' Empty: no preview is built or shown for value.
            ''' </summary>
            Public Sub SubShowPrintPreview(ByVal value As Object)
            End Sub
            Public Property TertiaryReportForm As Object
            Public Property TextFilterReportForm As Object
            Public Property TransactionForm As Object
            Public Property UnitHistoryForm As Object
            Public Property UnpostedBookingForm As Object
            Public Property UserAccessForm As Object

            ' More forms that no class of this program has (the README lists them); DailySheetForm
            ' stays on the Compile Remove list.
            Public Property fmLateCheckouts As Object
            ''' <summary>
            ''' Read-only like the other Get properties; SetReportForm below stores nothing, so it
            ''' cannot change what this returns.
            ''' </summary>
            Public ReadOnly Property GetReportForm As Object
            Public Property GuestPrintForm As Object
            Public Property OptionsForm As Object
            Public Sub SetReportForm(ByVal value As Object)
            End Sub
            ''' <summary>
            ''' DailySheetForm is only an Object auto-property here, so code that expects a form
            ''' from it receives whatever was last assigned, which is Nothing until something
            ''' assigns it.
            ''' </summary>
            Public Property DailySheetForm As Object
        End Class

    End Module

End Namespace

Namespace Global.Hosting

    ''' <summary>
    ''' Module members are reachable by the module name or straight from the namespace, so both
    ''' Hosting.MyServices.Forms and Hosting.Forms reach the property below.
    ''' </summary>
    Friend Module MyServices

        ''' <summary>
        ''' Typed as the same MyForms class, so callers through this path see every member above,
        ''' including GetMainForm and MainForm.
        ''' </summary>
        Friend ReadOnly Property Forms As Global.Reports.My.MyProject.MyForms
            Get
                ' Returns the object My.Forms gives rather than a new MyForms, so default
                ' instances created or disposed through either path are the same ones; My.Forms
                ' keeps one collection per thread, so this holds for calls made on the same
                ' thread.
                Return Global.Reports.My.Forms
            End Get
        End Property

    End Module

End Namespace
