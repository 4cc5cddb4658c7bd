Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Reports

''' <summary>
''' 008's reports through the Crystal stand-in: a report gets the typed data set a report form
''' fills and the viewer shows it.
''' </summary>
Public Class ReportsCrystalTests

    <Fact>
    Public Sub ReportShowsItsBookingDataInTheViewer()
        ' EngineReportForm fills a BookingDataSet and hands it to its report and viewer.
        Dim data As New BookingDataSet
        data.BookingTable.AddRow("INV-1", "Paid", "A1", "Clerk", "CRS", "L1", "Guest One", "4111", "Guest One", "T1", "2026-12-01", "", 120.5, 120.5)
        data.BookingTable.AddRow("INV-2", "Open", "A2", "Clerk", "CRS", "L1", "Guest Two", "5500", "Guest Two", "T2", "2026-12-02", "", 0, 80)
        Dim report As ReportDocument = New CachedFiveSectionReportE().CreateReport()
        report.Load("CRSEngineReport.rpt")
        report.SetDataSource(data)

        Using form As New Form, viewer As New CrystalReportViewer With {.Dock = DockStyle.Fill}
            form.Controls.Add(viewer)
            viewer.ReportSource = report
            form.Show()
            Dim tabs As TabControl = CType(viewer.Controls.OfType(Of PageView)().Single().Controls(0), TabControl)
            Dim grid As DataGridView = CType(tabs.TabPages(0).Controls(0), DataGridView)
            Assert.Equal(data.BookingTable.TableName, tabs.TabPages(0).Text)
            Assert.Same(data.BookingTable, grid.DataSource)
            Assert.Equal(2, grid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub YearReportFindsEachDayRowByItsKey()
        ' YearReportForm adds one row per day and finds it again by the day number.
        Dim data As New ReportDataSet30
        For day As Integer = 1 To 31
            Dim row As DataRow = data.YearTables(0).NewRow
            row(0) = day
            data.YearTable.Rows.Add(row)
        Next
        Assert.Equal("17", data.YearTable.Rows.Find(17)(0))
    End Sub

End Class
