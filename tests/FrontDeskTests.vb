Imports Reports

''' <summary>
''' 008's start: LoginForm2's settings step shows the licence notice of an unregistered copy and keeps
''' its limits, and its sign-in (CheckoutService) checks the password before the database.
''' </summary>
Public Class FrontDeskTests

    ' Runs show, closing every form but keep from a timer (the notice, the message boxes of the
    ' error paths) and then, once keep has been seen, keep itself; returns what look saw.
    Private Shared Function RunClosingForms(ByVal show As Action, ByVal keep As Type, ByVal look As Func(Of Form, Object)) As Object
        Dim seen As Object = Nothing, closedOthers As New List(Of String)
        Dim timer As New Timer With {.Interval = 700}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If keep IsNot Nothing AndAlso keep.IsInstanceOfType(open) Then
                        If seen Is Nothing AndAlso open.Visible Then seen = look(open) : Exit Sub
                        If seen IsNot Nothing Then open.Close()
                    Else
                        closedOthers.Add(open.GetType().Name)
                        open.Close()
                    End If
                Next
            End Sub
        timer.Start()
        show()
        Dim until As Date = Now.AddSeconds(20)
        While Now < until AndAlso (Application.OpenForms.Count > 0 OrElse (keep IsNot Nothing AndAlso seen Is Nothing))
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        timer.Stop()
        Return New Object() {seen, closedOthers}
    End Function

    <Fact>
    Public Sub AnUnregisteredCopyGetsTheRegistrationNoticeAndKeepsItsLimits()
        ' LoginForm2's Load starts with LoadSettings; the licence stand-in answers not activated.
        Dim result As Object() = CType(RunClosingForms(Sub() AppSettings.LoadSettings(), Nothing, Nothing), Object())
        Assert.Equal({"RegistrationNoticeForm"}, CType(result(1), List(Of String)).Distinct())
        Assert.False(AppSettings.IsRegistered)
        Assert.Equal(1, AppSettings.UserLimit)
        Assert.Equal(301, AppSettings.RecordLimit)
    End Sub

    <Fact>
    Public Sub LocalSignInRefusesAWrongPasswordBeforeTheDatabase()
        AppState.CurrentUserId = 0
        Assert.False(New CheckoutService().ValidateCustomerAccess(7, "not the password", True))
        Assert.Equal(0, AppState.CurrentUserId)
    End Sub

End Class
