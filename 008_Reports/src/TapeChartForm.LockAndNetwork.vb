' Handles the tape chart form's F9 grid-lock shortcut, network timer setup, closing of the other
' open forms, and two modal dialogs. F9 flips the lock button's check state and then runs the same
' ToggleGridLock routine the button uses. RefreshNetworkTimer sets timerNetwork's interval from
' the license mode and AppState settings. The dialog methods open My.Forms default instances
' modally and reset them to Nothing afterwards, so the next access creates a fresh form. Each
' method catches its own exceptions and reports them through AppState.HandleError, using
' _errorPrefix plus a resource string specific to that method.
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports System.Drawing
Imports System.Threading

Partial Public Class TapeChartForm
    Inherits Global.ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Key Trap Part of Form "
    Private Sub OnLockKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Try
            ' F9 acts only when ConfigValue102 is 3; every other key, or any other setting, leaves
            ' the event alone.
            If e.KeyCode = Keys.F9 And AppState.ConfigValue102 = 3 Then

                If CType(btnLock, ButtonSpecAny).Checked = ButtonCheckState.Checked Then   'give ButtonSpec object CAST to ButtonSpecAny object so that we can set check state True or False
                    CType(btnLock, ButtonSpecAny).Checked = ButtonCheckState.Unchecked
                Else
                    CType(btnLock, ButtonSpecAny).Checked = ButtonCheckState.Checked
                End If
                ' The check state is flipped first, then ToggleGridLock is called directly with
                ' the original sender and an empty EventArgs, as if the button had been pressed.
                Dim ev As New System.EventArgs
                ToggleGridLock(sender, ev)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(187332), ex.Message, "")
        End Try

    End Sub
#End Region

#Region "Network Timer Start "
    Public Sub RefreshNetworkTimer()
        Try
            timerNetwork.Enabled = IIf(AppState.LicenseMode = 128 Or AppState.LicenseMode = 256, True, False)
            timerNetwork.Enabled = True
            If timerNetwork.Enabled Then
                ' The interval is in milliseconds and comes from the app-wide NetworkTimeoutMs
                ' setting.
                timerNetwork.Interval = CInt(AppState.NetworkTimeoutMs)
            ElseIf AppState.ConfigValue102 = 1 Then
                If _guestTable IsNot Nothing AndAlso _guestTable.Rows.Count > 0 Then
                    timerNetwork.Interval = CInt(AppState.NetworkTimeoutMs)
                    timerNetwork.Enabled = True
                End If
            End If
            If Not timerNetwork.Enabled And AppState.LicenseMode = 64 Then
                If AppState.IsCrsLicensed Then
                    timerNetwork.Interval = 600000 'every 10 minutes
                    timerNetwork.Enabled = True
                End If

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(187336), ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Close All Forms "

    Friend Sub CloseAllForms()
        Try
            SalesHelpers.PrintSummaryHeader(False)

            ' Shared references are cleared before any form is closed.
            _pendingRequest = Nothing

            _chartRenderer = Nothing

            AppState.CloudScanner = Nothing
            _currentUser = Nothing
            ' The loop runs backwards because closing a form removes it from OpenForms and shifts
            ' the later indexes; a forward loop would skip forms. This form itself is left open.
            For i = My.Application.OpenForms.Count - 1 To 0 Step -1
                If My.Application.OpenForms(i) IsNot Me Then
                    My.Application.OpenForms(i).Close()
                End If
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(187340), ex.Message, "")
        End Try

    End Sub
#End Region

    Private Sub mnuGuestVehicleReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGuestVehicleReport.Click
        Try
            Dim reportForm As System.Windows.Forms.Form = My.Forms.GuestVehicleReportForm
            reportForm.ShowDialog()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(187344), ex.Message, "")
        Finally
            ' Runs even when ShowDialog throws, so a failed dialog never survives as the default
            ' instance.
            My.Forms.GuestVehicleReportForm = Nothing
        End Try
    End Sub

    Private Sub ShowLoginDialog()
        Dim businessSourceForm As BusinessSourceListForm
        Try
            ' If EnforceLicense throws, the dialog is never shown and the error is reported by the
            ' Catch block.
            AppState.EnforceLicense(0)
            businessSourceForm = My.Forms.BusinessSourceListForm
            businessSourceForm.ShowDialog()
            businessSourceForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(187348), ex.Message, "")
        Finally
            My.Forms.BusinessSourceListForm = Nothing
        End Try
    End Sub
End Class
