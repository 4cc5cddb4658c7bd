Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Any exception skips every later step, including the button visibility and navigation
    ''' refresh, and is reported once through HandleError.
    ''' </summary>
    Private Sub OnBookingControlRuleViewClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sql As String
        Try
            'need to check to see if rule set is in DB
            sql = Resources2.StringTable.GetString2(178664) & CStr(AppState.ClientModuleId) & ""
            ' Val yields 0 for an empty or non-numeric result instead of throwing, so the property
            ' is always set even when no rule set row exists.
            CallByName(sender, Resources2.StringTable.GetString2(178668), CallType.Let, Val(DatabaseModule.QueryString(sql)))

            RefreshFlashUnits(sender, e)

            'sets rule controls to actual database values
            If AppState.BookingRulesEnabled Then
                sql = Resources2.StringTable.GetString2(178672) & CStr(AppState.ClientModuleId) & _
                    Resources2.StringTable.GetString2(178676)

                ' The same query runs again below to read the value; a non-numeric result makes
                ' CInt throw, which the handler below catches.
                If Not DatabaseModule.QueryHasRows(sql) Then 'there is not rule in DB
                    My.Forms.GetRuleSetupForm().ShowDialog()
                    My.Forms.SetRuleSetupForm(Nothing)
                Else
                    'pass the database value to a global var that can be used in any program
                    AppState.ShiftId = CInt(DatabaseModule.QueryString(sql))
                End If
                UpdateShiftBalance()
            End If

            ApplyReportVisibility()
            ChartTabVisible()

            ' Start of code for Booking Control Rule feature

            ' If there are no booking control rules set up, hide that button and menu item.
            ' Otherwise show them.

            If AppState.ViewCloseToArrivalRuleRight = 0 And AppState.ViewCloseToDepartureRuleRight = 0 And AppState.ViewSoldOutRuleRight = 0 And AppState.ViewMinimumNightsRuleRight = 0 And AppState.PageCount = 0 Then
                ' If the navigation level is already "View Data", revert it to "Data Entry"
                If AppState.ConfigValue102 = 6 Then
                    AppState.ConfigValue102 = 3
                End If
                ' Hide the button and menu item
                Me.btnBookingControlRule.Visible = False
                Me.mnuBookingControlRuleView.Visible = False
            Else
                ' Show the button and menu item
                Me.btnBookingControlRule.Visible = True
                Me.mnuBookingControlRuleView.Visible = True
            End If

            ' End of code for Booking Control Rule feature

            ScreenView()

        Catch ex As System.Exception
            ' If _errorPrefix is Nothing, the & operator treats it as an empty string.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(178680), ex.Message, "")

        End Try

    End Sub

End Class
