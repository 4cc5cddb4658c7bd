' Missing pieces of the start chain and the main window: names that their callers use
' and that exist nowhere in the repo, in the plainest form the callers imply.

' The notice AppSettings.LoadSettings shows (as My.Forms.RegistrationForm) while the copy is not
' registered. It only informs: the unregistered limits that LoadSettings set stay in force.
Public Class RegistrationNoticeForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As New Label
    Friend WithEvents btnOk As New Button

    Public Sub New()
        Me.Text = "Registration"
        Me.ClientSize = New Size(360, 110)
        Me.StartPosition = FormStartPosition.CenterScreen
        lblMessage.Text = "This copy is not registered."
        lblMessage.SetBounds(12, 16, 336, 24)
        btnOk.Text = "OK"
        btnOk.SetBounds(268, 70, 80, 28)
        btnOk.DialogResult = DialogResult.OK
        Me.AcceptButton = btnOk
        Me.Controls.AddRange(New Control() {lblMessage, btnOk})
    End Sub
End Class

Partial Public Class CheckInInfoLoader
    ' The units of a booking (and of its group, when it has one), as a comma-separated list that
    ' follows existingList; the tape chart filters its rows by it (AppState.ReservationUnitTypes).
    Public Function BuildNameList(ByVal bookingId As Integer, ByVal groupId As Integer, ByVal existingList As String) As String
        Dim units As String = existingList
        Try
            Using command As New SqlClient.SqlCommand("select distinct roomid from roombookingtable where resbookingid = @bookingID or (@groupID > 0 and groupmasterid = @groupID)", AppState.DbConnection)
                command.Parameters.AddWithValue("@bookingID", bookingId)
                command.Parameters.AddWithValue("@groupID", groupId)
                Using reader As SqlClient.SqlDataReader = command.ExecuteReader()
                    While reader.Read()
                        units = If(units = "", "", units & ",") & reader(0).ToString()
                    End While
                End Using
            End Using
        Catch ex As Exception
            AppState.HandleError(_logPrefix & "BuildNameList", ex.Message, "")
        End Try
        Return units
    End Function

    ' Check-out's allocation outcome: the units the booking leaves.
    Public Function fAllocate(ByVal bookingId As Integer, ByVal groupId As Integer, ByVal existingList As String) As String
        Return BuildNameList(bookingId, groupId, existingList)
    End Function
End Class
