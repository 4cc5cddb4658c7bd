''' <summary>
''' Detects user inactivity with two timers: timerTick raises a tick count, and timerSpy polls key
''' states through AppState.GetAsyncKeyState, resetting the count on any activity. When the count
''' reaches the threshold from SetIdleThreshold, ShowStartupForm pauses both timers, restores the
''' tape chart form and shows the login dialog, then resets the count and restarts the timers.
''' </summary>
Public Class IdleMonitorForm
	Private maCK As String = "StartUpForm, Class" + ChrW(46) + "v123"
	Private iInactivityWait As Integer
	Private iTickCount As Integer

#Region "Form Events"

	Private Sub StartUpForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		iTickCount = 0
	End Sub

	Private Sub StartUpForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		iTickCount = 0
		timerSpy.Enabled = True
		timerTick.Enabled = True
	End Sub

#End Region
#Region "Functions & Subs"

	''' <summary>
	''' The wait is measured in timerTick ticks; a value of zero or less turns both timers off at
	''' the next spy tick.
	''' </summary>
	Public Sub SetIdleThreshold(ByVal iWait As Integer)
		iInactivityWait = iWait
	End Sub

    Private Sub ShowStartupForm()
        Try
            ' Pausing both timers keeps ticks from re-entering while the modal login dialog
            ' blocks.
            timerSpy.Enabled = False
            timerTick.Enabled = False

			'Inactivity timer has expired
			If My.Forms.TapeChartForm.WindowState = FormWindowState.Minimized Then
				'User has minimized the application. Set Window State Back To Normal
				My.Forms.TapeChartForm.WindowState = FormWindowState.Maximized
			End If
			If Not My.Forms.LoginForm3.IsHandleCreated Then
				My.Forms.LoginForm3.ShowDialog()
				' Clearing the default instance makes the next access build a fresh login form.
				My.Forms.LoginForm3 = Nothing
			End If

            iTickCount = 0
            timerSpy.Enabled = True
            timerTick.Enabled = True
        Catch ex As Exception
            AppState.HandleError(maCK & "ShowStartupForm", ex.Message, "")
        End Try
    End Sub

#End Region
#Region "Control Events"

    Private Sub timerSpy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerSpy.Tick
        Dim i As Integer

        If iInactivityWait > 0 Then

            ' Check to see if key is being pressed
            For i = 1 To 256
                ' A nonzero state counts as activity; toggling Enabled restarts the spy timer's
                ' interval.
                If AppState.GetAsyncKeyState(i) <> 0 Then
                    iTickCount = 0
                    timerSpy.Enabled = False
                    timerSpy.Enabled = True
                    Exit For
                End If
            Next

            ' With a wait of 3 and no keys pressed, the third timerTick tick makes the next spy
            ' poll show the login.
            If iTickCount >= iInactivityWait Then
                ShowStartupForm()
            End If

        Else
            'force the timers to be disabled so we are not left in an infinite loop
            timerSpy.Enabled = False
            timerTick.Enabled = False
        End If
    End Sub

	Private Sub timerTick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerTick.Tick
		iTickCount = iTickCount + 1
	End Sub

#End Region

End Class
