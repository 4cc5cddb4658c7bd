Imports ComponentFactory.Krypton.Ribbon
Imports Reports

''' <summary>
''' 008's main window: TapeChartForm shows its ribbon with its tabs, and a button of each tab opens
''' its form through the accessors. With no SQL Server here, the load's error paths put up their
''' messages; the tests answer each other form as it comes up (posted, not inside the timer's Tick,
''' which a modal box would block under Mono) and note which ones came.
''' </summary>
Public Class TapeChartTests

    ' Shows the main form (the accessors' instance, which the other forms take their icon from); once it is on screen, runs check on it and closes it. Returns the types
    ' of the other forms that came up meanwhile (all answered No).
    Private Shared Function WhileShown(check As Action(Of TapeChartForm)) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        Dim started As Boolean, form As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open IsNot form Then
                        seen.Add(open.GetType().Name)
                        Dim other As Form = open
                        other.BeginInvoke(Sub() If other.Modal Then other.DialogResult = DialogResult.No Else other.Close())
                    End If
                Next
                If Not started AndAlso form.Visible Then
                    started = True
                    form.BeginInvoke(Sub()
                                         check(form)
                                         form.Close()
                                     End Sub)
                End If
            End Sub
        timer.Start()
        form.ShowDialog()
        timer.Stop()
        ' Disposing the form stops its timers (the network timer runs the seat check).
        Reports.My.MyProject.Forms.TapeChartForm = Nothing
        Return seen
    End Function

    <Fact>
    Public Sub TapeChartFormShowsItsRibbonWithItsTabs()
        Dim tabs As String() = Nothing, visible As Boolean
        WhileShown(Sub(form)
                       visible = form.ribbonFD.Visible
                       tabs = form.ribbonFD.RibbonTabs.Select(Function(t) t.Text).ToArray()
                   End Sub)
        Assert.True(visible)
        Assert.Equal(7, tabs.Length)
    End Sub

    ' A button of the Front Desk, CRM, Report, Charts and Help tabs. The House Keeping and Tools
    ' buttons run the seat check (AppState.EnforceLicense) first, which with no database here ends
    ' the program, as it should; so does nearly every other button.
    <Theory>
    <InlineData("btnBadDebtAssignment", "BadDebtsForm")>
    <InlineData("btnWakeupCall", "WakeupCallForm")>
    <InlineData("btnMBRRepoprt", "BabyBirthReportForm")>
    <InlineData("btnADRChart", "ChartReportForm")>
    <InlineData("btnTechnicalSupport", "SupportForm")>
    Public Sub RibbonButtonOpensItsForm(button As String, opened As String)
        Dim seen = WhileShown(Sub(form) CType(GetType(TapeChartForm).GetProperty(button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form), KryptonRibbonGroupButton).PerformClick())
        Assert.Contains(opened, seen)
    End Sub

End Class
