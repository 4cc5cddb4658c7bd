' Missing pieces of StayAllocationForm that ReservationForm uses when it opens the dialog for a
' booking: the ids of the booking's main record and stay, kept beside its reservation id.

Partial Public Class StayAllocationForm
    Private mi_Primary_Rate_ID, mi_Tertiary_Rate_ID As Integer

    Public Sub SetPrimaryRateId(ByVal value As Integer)
        mi_Primary_Rate_ID = value
    End Sub
    Public Sub SetTertiaryRateId(ByVal value As Integer)
        mi_Tertiary_Rate_ID = value
    End Sub
End Class
