Imports ComponentFactory.Krypton.Toolkit
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Reports

''' <summary>
''' 008's report forms: a form that builds its report from the grid rows its caller hands it
''' (no SQL Server) fills its data set and shows it in its viewer.
''' </summary>
Public Class ReportFormsTests

    <Theory>
    <InlineData("TMP2", "Schedule: Week 50", "Scheduled Cement Mill Print Out", "Clerk", True)>
    <InlineData("TMP1", "Period: Week 50", "Cement Mill Print Out", "", False)>
    Public Sub GridReportShowsTheRowsOfTheGridItIsHanded(millingType As String, subject As String, caption As String, countedBy As String, byWhomHidden As Boolean)
        ' GridReportForm4 copies the grid's rows into its data set; only the scheduled (TMP2)
        ' print-out takes the counter from column 10 and hides the by-whom heading.
        Dim grid As New KryptonDataGridView With {.AllowUserToAddRows = False}
        For c As Integer = 0 To 10
            grid.Columns.Add("c" & c, "c" & c)
        Next
        grid.Rows.Add("1", "x", "Cement", "10", "9", "1", "2026-12-01", "2026-12-02", "3", "note", "Clerk")
        grid.Rows.Add("2", "x", "Sand", "5", "5", "0", "2026-12-03", "2026-12-04", "0", "", "Clerk")

        Dim form As New GridReportForm4
        Dim shown As DataGridView = Nothing, shownSubject As String = Nothing, shownCaption As String = Nothing, shownByWhomHidden As Boolean
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                Dim viewer As CrystalReportViewer = form.Controls.OfType(Of CrystalReportViewer)().SingleOrDefault()
                If viewer IsNot Nothing Then
                    Dim objects As ReportObjects = CType(viewer.ReportSource, ReportDocument).ReportDefinition.ReportObjects
                    shownSubject = objects("TextSubject1").Text
                    shownByWhomHidden = objects("TextByWhom").ObjectFormat.EnableSuppress
                    Dim tabs As TabControl = CType(viewer.Controls.OfType(Of PageView)().Single().Controls(0), TabControl)
                    shown = CType(tabs.TabPages(0).Controls(0), DataGridView)
                End If
                shownCaption = form.Text
                ' Closes the report and any message an error path put up over it.
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    open.Close()
                Next
            End Sub
        timer.Start()
        form.ShowGridReport(grid, "Week 50", millingType)

        Assert.Equal(subject, shownSubject)
        Assert.Equal(caption, shownCaption)
        Assert.Equal(byWhomHidden, shownByWhomHidden)
        Dim table As DataTable = CType(shown.DataSource, DataTable)
        Assert.Equal("daPrintOutScheduledCementMill", table.TableName)
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal("Cement", table.Rows(0)("material_desc"))
        Assert.Equal("3", table.Rows(0)("material_earlier_quantity"))
        Assert.Equal(countedBy, Convert.ToString(table.Rows(0)("countingSheet_by_whom")))
    End Sub

End Class
