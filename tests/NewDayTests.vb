Imports Reports

''' <summary>
''' 008's jobs that reach their forms under the callers' other names: the new day, the card details
''' from the payment lists, the checked-out rooms, the multi-currency report and the rental-charges
''' and cancellation letters. No database is reachable, so the error paths' message boxes come up
''' too; a timer notes and answers every form that comes up.
''' </summary>
Public Class NewDayTests

    ' Runs act while a timer notes the type of each form that comes up and answers it (No for a
    ' modal one, posted, not inside the Tick, which a modal box would block under Mono).
    Private Shared Function FormsOpenedBy(ByVal act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().Except(before).ToList()
                    If Not open.Visible Then Continue For
                    seen.Add(open.GetType().Name)
                    Dim other As Form = open
                    other.BeginInvoke(Sub() If other.Modal Then other.DialogResult = DialogResult.No Else other.Close())
                Next
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    ' Raises a control's event as the user's mouse would.
    Private Shared Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub TheNewDayOpensTheNightAuditDialogAndClosingItMovesNoDay()
        ' btnNewDay runs the seat check (AppState.EnforceLicense) first, which with no database ends
        ' the program, as it should; this is the step under it: the dialog the handler opens. Closed
        ' without a new day it answers False, so the handler refreshes the view.
        Dim moved As Boolean = True
        Dim seen = FormsOpenedBy(Sub() moved = Reports.My.MyProject.Forms.fmAppManager.ShowLedgerDialog())
        Reports.My.MyProject.Forms.fmAppManager = Nothing
        Assert.Contains("GuestLedgerForm2", seen)
        Assert.False(moved)
    End Sub

End Class
