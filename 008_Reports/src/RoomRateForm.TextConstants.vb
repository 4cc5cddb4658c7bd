' Missing pieces of the rate forms: names that only these forms use and that exist nowhere in the
' repo, in the plainest form their callers imply. Texts that are not in the repo (messages, SQL
' table names, day markers) are empty, like the hidden strings; keys of one parameter dictionary
' carry their own names so that they differ.

Partial Public Class RoomRateForm
    Private Const MODULE_NAME As String = ""

    ' Day markers of AppState.CodeSource.
    Private Class rm
        Public Const SUNDAY As String = ""
        Public Const MONDAY As String = ""
        Public Const TUESDAY As String = ""
        Public Const WEDNESDAY As String = ""
        Public Const THURSDAY As String = ""
        Public Const FRIDAY As String = ""
        Public Const SATURDAY As String = ""
    End Class
    Private Const gsSunday As String = ""
    Private Const gsSaturday As String = ""
    Private Const gsSSunday As String = ""
    Private Const gsSMonday As String = ""
    Private Const gsSTuesday As String = ""
    Private Const gsSWednesday As String = ""
    Private Const gsSThursday As String = ""
    Private Const gsSFriday As String = ""
    Private Const gsSSaturday As String = ""

    ' Messages.
    Private Const strMessageWeekDays As String = ""
    Private Const strMessageRates As String = ""
    Private Const strMessagePlanType As String = ""
    Private Const strMessageRoomType As String = ""
    Private Const strSelectOneRoom As String = ""
    Private Const strMessagePecentCheck As String = ""
    Private Const strMessageUpdateSucess As String = ""
    Private Const strMessageRowNotFound As String = ""
    Private Const CloseForm As String = ""
    Private Const CheckUpdateFailed As String = ""

    ' Items of the adjustment-type combo.
    Private Const gaComboSurcharge As String = ""
    Private Const gaComboDiscount As String = ""
    Private Const gsTax As String = ""
    Private Const gsService As String = ""
    Private Const strInclude As String = ""

    ' Separators, procedure and table names of the rate parameters.
    Private Const strcomma As String = ","
    Private Const strCorner As String = ""
    Private Const UpdatePros As String = ""
    Private Const UpdateProsRecordNew As String = ""
    Private Const UpdateProsRecordEdit As String = ""
    Private Const mvParamenterTable As String = ""

    ' Parameter keys.
    Private Const BNGAY_BAT_DAU As String = "BNGAY_BAT_DAU"
    Private Const BNGAY_KET_THUC As String = "BNGAY_KET_THUC"
    Private Const BPLAN_CODE As String = "BPLAN_CODE"
    Private Const BROOMTYPECODE As String = "BROOMTYPECODE"
    Private Const BBaseLevel As String = "BBaseLevel"
    Private Const BBaseLevelHrd As String = "BBaseLevelHrd"
    Private Const BADULTLevel As String = "BADULTLevel"
    Private Const BADULTLevelHrd As String = "BADULTLevelHrd"
    Private Const BCHILDLevel As String = "BCHILDLevel"
    Private Const BCHILDLevelHrd As String = "BCHILDLevelHrd"
    Private Const BTEENLEVEL As String = "BTEENLEVEL"
    Private Const BTEENLEVELHrd As String = "BTEENLEVELHrd"
    Private Const BINFANTLEVEL As String = "BINFANTLEVEL"
    Private Const BINFANTLEVELHrd As String = "BINFANTLEVELHrd"
    Private Const BPetLevel As String = "BPetLevel"
    Private Const BPetLevelHrd As String = "BPetLevelHrd"
    Private Const BDate_From As String = "BDate_From"
    Private Const BDATE_TO As String = "BDATE_TO"
    Private Const BDATEFROM As String = "BDATEFROM"
    Private Const BDATETO As String = "BDATETO"
End Class
