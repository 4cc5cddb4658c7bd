' Updates the database schema when the form is activated, then closes the form. The window title
' and button text are set first: from localized resources when the OEM name matches one resolved
' value, or otherwise from templates with the application title substituted. If anything fails,
' the error is logged and the form stays open.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization
Public Class InitialSettingsForm

#Region " Initialization "

    Public Sub New()

        MyBase.New()

        InitializeComponent()

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub InitialSettingsForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        Try

            If GlobalState.OemName = ProcessMemoryHelper.ResolveName(42160) Then

                Me.Text = ResourceHelper.GetLocalizedString(790, ProcessMemoryHelper.ResolveName(42164))

                btnInitialSettings.Text = ResourceHelper.GetLocalizedString(790, ProcessMemoryHelper.ResolveName(42168))

            Else

                Me.Text = ProcessMemoryHelper.ResolveName(42172).Replace(ProcessMemoryHelper.ResolveName(42176), GlobalState.ApplicationTitle)

                btnInitialSettings.Text = ProcessMemoryHelper.ResolveName(42180).Replace(ProcessMemoryHelper.ResolveName(42184), GlobalState.ApplicationTitle)

            End If

            ' The upgrade runs synchronously inside the Activated handler. The captions set above
            ' are therefore what the user sees while it works, and Close is reached only if it
            ' finishes without throwing.
            Dim manager As New PaymentManager

            manager.RunDatabaseUpgrades()


            manager = Nothing

            Me.Close()

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

#End Region

End Class
