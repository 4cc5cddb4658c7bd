' Stand-in for the hidden hotel message texts (ZALDETIA.LanguageResource.HotelMessageConstants).
' Its text is not in the repo: it decodes nothing: every text is "".
Namespace Global.ZALDETIA.LanguageResource

    ''' <summary>
    ''' The class holds constants only, with no members that run code, and each Const value is
    ''' compiled into its callers.
    ''' </summary>
    Public NotInheritable Class HotelMessageConstants

        Public Const AllConfirmation As String = ""
        Public Const AllConfirmationEngine As String = ""
        Public Const AndCheckReservationStatus As String = ""
        ''' <summary>
        ''' BillToID and Bill_To_ID are two separate names with the same value, so a caller may use
        ''' either and gets identical text.
        ''' </summary>
        Public Const BillToID As String = ""
        Public Const Bill_To_ID As String = ""
        Public Const Confirmation As String = ""
        Public Const FieldIDCap As String = ""
        Public Const FolioRevised As String = ""
        Public Const GuestGMngrIDCap As String = ""
        Public Const GuestGroupMngrIDCaption As String = ""
        Public Const HotelDll As String = ""
        Public Const HotelPayID As String = ""
        ''' <summary>
        ''' HotelDll and HotelReportDllPath hold the same value as every caption here, so a path
        ''' cannot be told apart from a message by its value.
        ''' </summary>
        Public Const HotelReportDllPath As String = ""
        Public Const Hotels As String = ""
        Public Const LangCode As String = ""
        Public Const MailSendMsg As String = ""
        Public Const NoOfDaysValidation As String = ""
        Public Const PaymentCaption As String = ""
        Public Const PlanTypeSelectedIndexChangeMsgCaption As String = ""
        Public Const PleaseSelectWarning As String = ""
        Public Const PrintMessageCaption As String = ""
        Public Const RC As String = ""
        Public Const RefreshWarningMessage As String = ""
        Public Const ReportSubjectPreText As String = ""
        Public Const SelectFromGuestGroupMngr As String = ""
        Public Const SelectFromReservation As String = ""
        Public Const UpdateMessageCaption As String = ""
        Public Const UpdatePayment As String = ""

    End Class

End Namespace
