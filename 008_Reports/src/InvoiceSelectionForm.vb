' The business source's invoice step (BusinessSourceListForm's Create Invoice button); no form of
' this name is in the repo. It lists the payments scheduled for the source, the rows an invoice is
' made from, with the same join as the business-source list.
Public Class InvoiceSelectionForm
    Inherits Form

    Private ReadOnly dgSchedule As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

    Public Sub New()
        Me.Controls.Add(dgSchedule)
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Sub ShowForDocument(ByVal businessSourceId As Integer, ByVal businessSourceName As String)
        Try
            Me.Text = businessSourceName
            Dim table As New DataTable
            Using command As New SqlClient.SqlCommand("SELECT PS.* FROM PaymentSchedule AS PS, PaymentReceived AS PR " &
                    "WHERE PS.Type = 'BS' AND PS.PaymentReceivedID = PR.BusinessSourceID AND PR.EventID = @BusinessSourceID", AppState.DbConnection)
                command.Parameters.AddWithValue("@BusinessSourceID", businessSourceId)
                table.Load(command.ExecuteReader())
            End Using
            dgSchedule.DataSource = table
        Catch ex As Exception
            AppState.HandleError("InvoiceSelectionForm.ShowForDocument", ex.Message, "")
        End Try
        Me.ShowDialog()
    End Sub

End Class
