' Turns the occupancy tax checkbox red when the stay's day count exceeds a positive scan count,
' otherwise black.
Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Public Sub UpdateOccupancyTaxWarning()

        Try
            ' For example, ScanCount 2 and dates from the 1st to the 4th give 3 days, so red; a
            ' zero count always gives black.
            If AppState.ScanCount > 0 And DateDiff(DateInterval.Day, dtpInDate.Value, dtpOutDate.Value) > AppState.ScanCount Then
                chkOccupancyTaxCount.ForeColor = Color.Red
            Else
                chkOccupancyTaxCount.ForeColor = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(209988), ex.Message, "")
        End Try

    End Sub

End Class
