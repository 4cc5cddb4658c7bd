' Missing pieces of StayAllocationForm: the members through which GroupBookingForm and
' GuestFolioForm2 use the form without showing it, to put a stay (written under a run key by
' CheckInInfoLoader.SaveRoomRecord) on one unit. Written in the plainest form the callers imply.

Partial Public Class StayAllocationForm
    Private ms_Unit_Text As String = ""
    Private mi_Adults, mi_Kids, mi_Children As Integer
    Private mi_Party_Has_Unit_ID, mi_Party_Main_ID, mi_Reservation_ID As Integer

    Public Sub SetUniqueId(ByVal value As String)
        ms_Stay_ID = value
    End Sub
    Public Sub SetUnitText(ByVal value As String)
        ms_Unit_Text = value
    End Sub
    Public Function GetUnitId() As Integer
        Return mi_Saved_Unit_ID
    End Function
    Public Sub SetUnitId(ByVal value As Integer)
        mi_Saved_Unit_ID = value
    End Sub
    Public Sub SetAdults(ByVal value As Integer)
        mi_Adults = value
    End Sub
    Public Sub SetKids(ByVal value As Integer)
        mi_Kids = value
    End Sub
    Public Sub SetChildren(ByVal value As Integer)
        mi_Children = value
    End Sub
    ''' <summary>1 for a checked-in stay, 2 for a reservation: the booking mode of the allocation.</summary>
    Public Sub SetStatus(ByVal value As Integer)
        mi_Booking_Mode = value
    End Sub
    Public Sub SetPartyHasUnitId(ByVal value As Integer)
        mi_Party_Has_Unit_ID = value
    End Sub
    Public Sub SetPartyMainId(ByVal value As Integer)
        mi_Party_Main_ID = value
    End Sub
    Public Sub SetReservationId(ByVal value As Integer)
        mi_Reservation_ID = value
    End Sub
    Public Sub SetArrivalDate(ByVal value As Date)
        mdt_Check_In = value
    End Sub
    Public Sub SetDepartureDate(ByVal value As Date)
        mdt_Check_Out = value
    End Sub

    ''' <summary>A stay key, a unit and an arrival before the departure are needed.</summary>
    Public Function ValidateInput() As Boolean
        Return ms_Stay_ID <> "" AndAlso mi_Saved_Unit_ID > 0 AndAlso mdt_Check_In < mdt_Check_Out
    End Function

    ''' <summary>
    ''' Loads the nights of the stay, puts every night on the unit and saves them the way the
    ''' OK button does. True when saved.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Try
            RefreshStaySummary()
            For li_Row As Integer = 0 To dgStay.Rows.Count - 1
                dgStay.Rows(li_Row).Cells(10).Value = mi_Saved_Unit_ID
            Next
            mu_Check_In_Info.SendStatusRequest(ms_Stay_ID, True)
            mu_Booking_Grid.SaveRows(GetGroupBuildingId(), GetGroupFloorId(), GetGroupUnitTypeId(), dgStay, mi_Booking_Mode, ms_Stay_ID)
            mu_Booking_Grid.DeleteRecords(ms_Stay_ID)
            mu_Check_In_Info.WriteOverlapEntries(ms_Stay_ID, mdt_Check_In, mdt_Check_Out, mdt_Check_In, mdt_Check_Out)
            Return True
        Catch ex As Exception
            AppState.HandleError(ms_Form_Name + ".SaveChanges", ex.Message, "")
            Return False
        End Try
    End Function
End Class
