' The names the unit-type rate dialog reads: its field, filter
' and caption texts are hidden like the project's other strings (""), and the rounding setting it
' loads at start is named nowhere in the repo, so nothing is loaded.
Friend NotInheritable Class ModuleConstants
    Friend Shared ReadOnly gcClsExchangeRate As String = ""
    Friend Shared ReadOnly gcMatchCompany As String = ""
    Friend Shared ReadOnly gcMatchBank As String = ""
    Friend Shared ReadOnly gcMatchHotel As String = ""
    Friend Shared ReadOnly gcMatchOthers As String = ""
    Friend Shared ReadOnly gcMatchOrganization As String = ""
    Friend Shared ReadOnly gcMatchPostCharges As String = ""
End Class

Partial Public Class RateUnitDialog
    Private ReadOnly cgcFIELD_UnitTypeId As String = ""
    Private ReadOnly gcPermitBusinessSourceRate As String = ""
    Private ReadOnly gcFILTER_ALL As String = ""
    Private ReadOnly LABEL_ROOM_CHARGES_HOTEL As String = ""
    Private ReadOnly LABEL_BUSINESS_SOURCE As String = ""

    Private Sub Form_LoadRoundingSetting()
    End Sub
End Class
