' Stores the first command-line argument, trimmed, in the shared GlobalState.CloudClientId at
' startup (empty when there is none), and ends the process at shutdown.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports ComponentFactory.Krypton.Toolkit

Namespace My
Partial Friend Class MyApplication

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        Dim clientId As String = ""

        If (e.CommandLine.Count > 0) Then
            ' Only the first argument is read; any others are ignored.
            clientId = e.CommandLine.Item(0)
            GlobalState.CloudClientId = clientId.Trim()
        Else
            GlobalState.CloudClientId = ""
        End If
    End Sub

    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        ' End terminates the process at once, and the empty Catch discards any exception.
        Try
            End
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
