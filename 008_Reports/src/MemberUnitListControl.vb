''' <summary>
''' Sets up the member unit grid when the control loads: only the third column stays visible,
''' read-only and sized to the grid, and both flags start cleared.
''' </summary>
Public Class MemberUnitListControl
    Dim isSelecting, isDirty As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Global.Startup.StubHelper.Initialize()
        InitializeComponent()
    End Sub

    Private Sub uc_MemberWiseUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With dgMemberWiseUnitList
            .Columns(0).Visible = False
            .Columns(1).Visible = False
            ' A 200-pixel grid gives a 198-pixel column.
            .Columns(2).Width = .Width - 2
            .Columns(2).ReadOnly = True
            .ColumnHeadersHeight = 24
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        End With
        Me.isSelecting = False
        Me.isDirty = False
    End Sub
End Class
