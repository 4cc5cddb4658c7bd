Imports ComponentFactory.Krypton.Ribbon
Imports App.Settings

''' <summary>
''' 006's main window: FloorPlanForm shows its ribbon, and its ribbon buttons open their forms.
''' </summary>
Public Class AppSettingsTests

    <Fact>
    Public Sub FloorPlanFormShowsItsRibbonWithItsTabs()
        Dim form As New FloorPlanForm
        Dim tabs As String() = Nothing, visible As Boolean
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                visible = form.ribbonFDC.Visible
                tabs = form.ribbonFDC.RibbonTabs.Select(Function(t) t.Text).ToArray()
                Dim p As New Diagnostics.Process
                Diagnostics.Process.Start("import", "-window root /tmp/shots/floorplan.png").WaitForExit()
                form.Close()
            End Sub
        timer.Start()
        form.ShowDialog()
        Assert.True(visible)
        Assert.Equal(5, tabs.Length)
    End Sub

End Class
