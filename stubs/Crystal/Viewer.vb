' Stand-in for Crystal Reports (CrystalDecisions.Windows.Forms): the viewer shows the data of its
' report, one tab a table, each in a read-only DataGridView.
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private _report As ReportDocument
        Private ReadOnly _page As New PageView

        Public Sub New()
            Controls.Add(_page)
        End Sub

        ''' <summary>The report to show.</summary>
        Public Property ReportSource() As Object
            Get
                Return _report
            End Get
            Set(ByVal value As Object)
                _report = CType(value, ReportDocument)
                ShowTables()
            End Set
        End Property

        ' The viewer has no group tree and no toolbar; these settings are only kept.
        Public Property DisplayGroupTree() As Boolean
        Public Property ShowGroupTreeButton() As Boolean
        Public Property ShowRefreshButton() As Boolean
        Public Property ShowGotoPageButton() As Boolean
        Public Property ShowCloseButton() As Boolean
        Public Property ShowExportButton() As Boolean

        ''' <summary>Shows the report's tables, one tab a table.</summary>
        Private Sub ShowTables()
            Dim tabs As TabControl = _page.Tabs
            tabs.TabPages.Clear()
            If _report Is Nothing Then Return
            For Each t As DataTable In _report.Tables()
                Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = t}
                Dim page As New TabPage(t.TableName)
                page.Controls.Add(grid)
                tabs.TabPages.Add(page)
            Next
        End Sub

        Public Sub Zoom(ByVal zoomLevel As Integer)
        End Sub

        ''' <summary>The viewer shows the whole report on one page, so this is always page 1.</summary>
        Public Function GetCurrentPageNumber() As Integer
            Return 1
        End Function

    End Class

    ''' <summary>The viewer's page area; its first control is the TabControl of the tables.</summary>
    Public Class PageView
        Inherits Control

        Friend ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(Tabs)
        End Sub
    End Class

End Namespace
