Imports Reports

''' <summary>
''' 008's forms reach the main window through My.Forms.TapeChartForm. Edit/Delete Reservation opens
''' over TapeChartForm through its accessor, as its ribbon button does after the seat check (which
''' with no database ends the program), and on closing hands the main form back its neutral
''' selection and refreshes it. The load's error messages are answered No from a timer.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub ClosingEditDeleteReservationReturnsToTheMainForm()
        ' The unit view (mode 1): closing the search form refreshes the floor view.
        Dim mode As Integer = AppState.ConfigValue102
        AppState.ConfigValue102 = 1
        Dim main As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Dim errors As New List(Of Exception)
        Dim opened, closed, mainStillShown As Boolean
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open Is main Then
                        If Not opened AndAlso main.Visible Then
                            opened = True
                            main.BeginInvoke(Sub()
                                                 Try
                                                     Reports.My.MyProject.Forms.ReservationSearchForm.ShowDialog()
                                                     Reports.My.MyProject.Forms.ReservationSearchForm = Nothing
                                                     closed = True
                                                 Catch ex As Exception
                                                     errors.Add(ex)
                                                 End Try
                                                 mainStillShown = Not main.IsDisposed AndAlso main.Visible
                                                 main.Close()
                                             End Sub)
                        End If
                    ElseIf open.Visible Then
                        ' The search form is closed as its user would; the message boxes are answered No.
                        Dim other As Form = open
                        other.BeginInvoke(Sub() If other.Modal AndAlso Not TypeOf other Is ReservationSearchForm Then other.DialogResult = DialogResult.No Else other.Close())
                    End If
                Next
            End Sub
        AddHandler Application.ThreadException, onError
        timer.Start()
        Try
            main.ShowDialog()
        Finally
            timer.Stop()
            RemoveHandler Application.ThreadException, onError
            Reports.My.MyProject.Forms.TapeChartForm = Nothing
            AppState.ConfigValue102 = mode
        End Try
        Assert.True(closed)
        Assert.Empty(errors)
        Assert.True(mainStillShown)
    End Sub

End Class
