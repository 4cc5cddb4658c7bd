' The stay's registration print that AvailabilityUpdater, GroupBookingForm and GuestFolioForm2 hand
' their fields to (as My.Forms.RegistrationPrint). It prints through the report engine like the other
' report forms; with no registration layout here, the report carries the report type, the record id
' and the fields.
Public Class RegistrationPrint
    Inherits Form

    Private _reportType As Integer
    Private _recordId As Integer
    Public Fields As Dictionary(Of Integer, String)

    Public Sub SetReportType(ByVal value As Integer)
        _reportType = value
    End Sub

    Public Sub SetRecordId(ByVal value As Integer)
        _recordId = value
    End Sub

    Public Sub PrintReport()
        Try
            Dim data As New DataSet
            Dim table As DataTable = data.Tables.Add("Registration")
            table.Columns.Add("ReportType", GetType(Integer))
            table.Columns.Add("RecordId", GetType(Integer))
            table.Columns.Add("Field", GetType(Integer))
            table.Columns.Add("Value", GetType(String))
            If Fields IsNot Nothing Then
                For Each field As KeyValuePair(Of Integer, String) In Fields
                    table.Rows.Add(_reportType, _recordId, field.Key, field.Value)
                Next
            End If
            Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            report.Load("Registration.rpt")
            report.SetDataSource(data)
            report.PrintToPrinter(1, True, 0, 0)
            report.Close()
        Catch ex As Exception
            AppState.HandleError("RegistrationPrint.PrintReport", ex.Message, "")
        End Try
    End Sub
End Class
